' Moves a company's e-Defter archive from its old folder into a new one, and trims the admin menu
' tree and toolbar. ChangeExistingDefterArsiv asks ArchiveFolderNeedsToBeChanged for the root, old
' and new directories. Inside a transaction on the given DAL, it then reads documentInformation
' rows one ledger type at a time. For each row it copies the document's files and folders into a
' month folder under the new directory, rewrites the row's documentPath and moves packaged zips on
' the cloud. The first latest-document row it can fetch goes to MoveDefterRaporBerati, which
' copies the trial-balance berat to the new root; ChangeExistingDefterArsivForAllPeriods repeats
' the change per database and stops at the first failure. AuthorizeMenuItems and
' AuthorizeMenuItemsOnEDefterProcess hide tree nodes and remove their matching tools from tbmMain
' based on Generics settings.
Imports Link.Common.Admin
Imports Link.Common.Data
Imports Link.Genel.eDefter.Utils
Imports System.IO
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinTree

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Code for Defter Arsiv Change"
#If False Then ' second copy, out of the build: the member is built once from the other part of the class


    ''' <summary>
    ''' Carries the outcome of one archive change: Result is True on success or when no change is
    ''' needed, Message is user-facing text, Ex holds the failure, and the two lists hold folders
    ''' collected while copying.
    ''' </summary>
    Public Class ChangeExistingDefterArsivResult
        Public Property Result As Boolean
        Public Property Message As String
        Public Property Ex As Exception
        Public Property OldFoldersToBeClearedIfSuccession As List(Of String)
        Public Property NewFoldersToBeClearedIfFailure As List(Of String)

    End Class
#End If

    ''' <summary>
    ''' Returns instead of throwing: every failure, including the missing-directory checks, lands in
    ''' the outer Catch. That Catch leaves Result False, puts the database name and error text in
    ''' Message and stores the exception in Ex. SecureCopy skips source files that do not exist, so
    ''' absent optional files such as the GIB- or .xml.unsigned copies do not stop the run.
    ''' </summary>
    Public Function ChangeExistingDefterArsiv(activeDAL As DAL) As ChangeExistingDefterArsivResult

        Dim _result As New ChangeExistingDefterArsivResult

        Dim rootDirectory As DirectoryInfo = Nothing
        Dim oldDirectory As DirectoryInfo = Nothing
        Dim newDirectory As DirectoryInfo = Nothing

        ' Both lists start empty and gain one entry per distinct folder, compared
        ' case-insensitively, as documents are processed.
        _result.OldFoldersToBeClearedIfSuccession = New List(Of String)
        _result.NewFoldersToBeClearedIfFailure = New List(Of String)

        Dim archiveDirectory As DirectoryInfo = Nothing

        ' The three directories are expected to be filled by this call. When it reports that no
        ' change is needed, the method returns success below without copying anything.
        Dim isNecessary = ArchiveFolderNeedsToBeChanged(activeDAL, rootDirectory, oldDirectory, newDirectory, archiveDirectory)

        Try
            activeDAL.BeginTransaction()

            If isNecessary = False Then

                _result.Message = "'" & activeDAL.Connection.Database & "' şirketine ait arşiv klasörü daha önce değiştirildiğinden arşiv taşıma işlemi yapılmayacak."
                _result.Result = True

                Return _result

            End If

            ' These checks run only when a change is needed, so missing directories with no change
            ' pending still yield success.
            If IsNothing(rootDirectory) = True Then

                Throw New Exception("Kök e-Defter Arşiv Dizini bilgisi alınamadı!")

            End If

            If IsNothing(oldDirectory) = True Then

                Throw New Exception("Eski e-Defter Arşiv Dizini bilgisi alınamadı!")

            End If

            If IsNothing(newDirectory) = True Then

                Throw New Exception("Yeni e-Defter Arşiv Dizini bilgisi alınamadı!")

            End If

            Dim drJournal_Max As DataRow = Nothing
            Dim drEntity As DataRow = Nothing
            Dim currentDefter As Defter
            Dim defter_Type As Defter.DefterType
            Dim documentPath As String = Nothing
            Dim documentSourcePath As String = Nothing
            Dim beratPath As String = Nothing
            Dim beratNamecommon As String = Nothing
            Dim beratNamecommonInGib As String = Nothing
            Dim documentNamezip As String = Nothing
            Dim beratNamezip As String = Nothing
            Dim beratNamezipInGib As String = Nothing
            Dim documentNameunsigned As String = Nothing
            Dim documentTargetPath As String = Nothing
            Dim beratTargetPath As String = Nothing

            Dim dalHelper As DALHelper = Nothing
            Dim dt As DataTable = Nothing

            ' Documents are read one ledger type at a time, each value once (its names share it). A type with no factory case of its
            ' own is built as a journal object.
            For Each defter_Type In [Enum].GetValues(GetType(Defter.DefterType)).Cast(Of Defter.DefterType).Distinct()

                Dim currentNewFileFolder As String = Nothing

                ' Entity info is read again for each ledger type and shared by every document of
                ' that type.
                drEntity = GetEntityInfo(activeDAL)

                ' Any error for this type, whether from the query, a copy or the update, is
                ' rewrapped with the company's database name and rethrown, which ends the whole
                ' run at the outer Catch.
                Try
                    dalHelper = New DALHelper(activeDAL)
                    dalHelper.Transaction = activeDAL.Transaction
                    dalHelper.Parameters("entriesType") = defter_Type.ToString()

                    ' LEN(documentPath)>1 drops rows whose path is empty or a single character, so
                    ' they are neither copied nor updated.
                    Dim strSqlDocument As String = "SELECT * FROM documentInformation WHERE LEN(documentPath)>1 AND entriesType=@entriesType "

                    dt = dalHelper.ExecuteDataTable(strSqlDocument, "")

                    For Each drDocument As DataRow In dt.Rows
                        documentPath = drDocument.Item("documentPath").ToString()
                        Select Case defter_Type
                            Case Defter.DefterType.YEVMIYE
                                currentDefter = DefterFactory.CreateJournalObject
                            Case Defter.DefterType.KEBIR
                                currentDefter = DefterFactory.CreateLedgerObject
                            Case Else
                                currentDefter = DefterFactory.CreateJournalObject
                        End Select

                        Try
                            currentDefter.Entity_Information.Load(drEntity)
                        Catch
                        End Try

                        currentDefter.LicenceManager = Generics.JournalObject.LicenceManager

                        currentDefter.Document_Info.PeriodCoveredStart = New Defter.glDate(CLng(drDocument.Item("periodCoveredStart")))
                        currentDefter.Document_Info.PeriodCoveredEnd = New Defter.glDate(CLng(drDocument.Item("periodCoveredEnd")))

                        ' UniqueID is the integer after the first seven characters of the stored
                        ' uniqueID. A value of seven characters or fewer cannot be converted and
                        ' fails this type's loop.
                        currentDefter.Document_Info.UniqueID = CInt(drDocument.Item("uniqueID").ToString.Substring(7))
                        currentDefter.Document_Info.DocumentId = CInt(drDocument.Item("documentId"))
                        currentDefter.Document_Info.CreatedVia = DirectCast(drDocument.Item("createdVia"), Defter.DefterCreatedVia)
                        currentDefter.SetStatus(DirectCast(drDocument.Item("documentStatus"), Defter.DefterStatus))

                        ' All source names are built inside the old documentPath: the document,
                        ' its berat, the GIB- prefixed berat, a .zip beside each of these three,
                        ' and the .xml.unsigned file.
                        documentSourcePath = Path.Combine(documentPath, drDocument.Item("documentName").ToString())
                        beratPath = Path.Combine(documentPath, drDocument.Item("beratName").ToString())
                        beratNamecommonInGib = Path.Combine(documentPath, "GIB-" & drDocument.Item("beratName").ToString())
                        documentNamezip = Path.Combine(documentPath, Path.GetFileNameWithoutExtension(drDocument.Item("documentName").ToString()) & ".zip")
                        beratNamezip = Path.Combine(documentPath, Path.GetFileNameWithoutExtension(drDocument.Item("beratName").ToString()) & ".zip")
                        beratNamezipInGib = Path.Combine(documentPath, "GIB-" & Path.GetFileNameWithoutExtension(drDocument.Item("beratName").ToString()) & ".zip")

                        documentNameunsigned = Path.Combine(drDocument.Item("documentPath").ToString(), Path.GetFileNameWithoutExtension(drDocument.Item("documentName").ToString()) & ".xml.unsigned")

                        ' The target folder is the new directory plus the month of the period
                        ' start, so documents starting in the same month share one folder.
                        ' currentNewFileFolder holds the full target path of the document file
                        ' itself.
                        documentTargetPath = Path.Combine(newDirectory.FullName, currentDefter.Document_Info.PeriodCoveredStart.Month)

                        currentNewFileFolder = Path.Combine(documentTargetPath, drDocument.Item("documentName").ToString())
                        beratTargetPath = Path.Combine(documentTargetPath, drDocument.Item("beratName").ToString())

                        ' Each copy keeps the source file name, because the zip and .xml.unsigned
                        ' names are rebuilt from target names that match the sources. Each copy
                        ' overwrites an existing target and silently skips a missing source.
                        SecureCopy(documentSourcePath, currentNewFileFolder)
                        SecureCopy(documentNamezip, Path.Combine(documentTargetPath, Path.GetFileNameWithoutExtension(currentNewFileFolder) & ".zip"))

                        SecureCopy(beratPath, beratTargetPath)
                        SecureCopy(beratNamezip, Path.Combine(documentTargetPath, Path.GetFileNameWithoutExtension(beratTargetPath) & ".zip"))

                        SecureCopy(beratNamecommonInGib, Path.Combine(documentTargetPath, "GIB-" & Path.GetFileName(beratTargetPath)))
                        SecureCopy(beratNamezipInGib, Path.Combine(documentTargetPath, "GIB-" & Path.GetFileNameWithoutExtension((beratTargetPath)) & ".zip"))

                        SecureCopy(documentNameunsigned, Path.Combine(documentTargetPath, Path.GetFileNameWithoutExtension(currentNewFileFolder) & ".xml.unsigned"))
                        ' Only the first document that yields a row sets drJournal_Max, and that
                        ' row is kept across ledger types. A failed fetch is ignored and retried
                        ' on the next document.
                        If IsNothing(drJournal_Max) Then
                            Try
                                drJournal_Max = currentDefter.Get_LatestDocumentRow_ForPeriod
                            Catch
                            End Try
                        End If

                        ' The row's path is rewritten inside the open transaction, keyed by
                        ' uniqueID and batchID, right after its files are copied.
                        dalHelper.Parameters("documentPath") = documentTargetPath
                        dalHelper.Parameters("uniqueID") = drDocument.Item("uniqueID").ToString
                        dalHelper.Parameters("batchID") = drDocument.Item("batchID").ToString

                        Dim strSqlUpdateDocument As String = "UPDATE documentInformation SET documentPath=@documentPath WHERE uniqueID=@uniqueID AND batchID=@batchID"
                        dalHelper.ExecuteNonQuery(strSqlUpdateDocument)

                        ' Only packaged documents have their three zips moved on the cloud;
                        ' documents in other statuses get the local copies only.
                        If currentDefter.Status = Defter.DefterStatus.Packaged Then
                            currentDefter.MoveEBookFilesOnCloud(documentNamezip, Path.Combine(documentTargetPath, Path.GetFileNameWithoutExtension(currentNewFileFolder) & ".zip"), False)
                            currentDefter.MoveEBookFilesOnCloud(beratNamezip, Path.Combine(documentTargetPath, Path.GetFileNameWithoutExtension(beratTargetPath) & ".zip"), False)
                            currentDefter.MoveEBookFilesOnCloud(beratNamezipInGib, Path.Combine(documentTargetPath, "GIB-" & Path.GetFileNameWithoutExtension((beratTargetPath)) & ".zip"), False)
                        End If

                        ' A folder seen in two different letter casings is recorded once, because
                        ' both sides are lowered before comparing.
                        If Not _result.OldFoldersToBeClearedIfSuccession.Where(Function(oldFolder As String)
                                                                                   Return oldFolder.ToLower.Equals(documentPath.ToLower)
                                                                               End Function).Any Then

                            _result.OldFoldersToBeClearedIfSuccession.Add(documentPath)
                        End If


                        If Not _result.NewFoldersToBeClearedIfFailure.Where(Function(newFolder As String)
                                                                                Return newFolder.ToLower.Equals(documentTargetPath.ToLower)

                                                                            End Function).Any Then

                            _result.NewFoldersToBeClearedIfFailure.Add(documentTargetPath)

                        End If

                        ' CopyDirectory metodunu kullanamıyoruz çünkü klasörler içinde de kPeriodCovered olması gerek.
                        If Directory.Exists(documentPath) Then

                            ' GetDirectories with AllDirectories returns every subfolder at any
                            ' depth. Each one becomes a direct child of the target folder, named
                            ' after its last segment, and every file below it is copied flat into
                            ' that child. For example documentPath\a\b\f.xml ends up as
                            ' target\a\f.xml and target\b\f.xml.
                            Dim files = Directory.GetDirectories(documentPath, "*", SearchOption.AllDirectories)

                            For Each file As String In files

                                If String.Compare(documentPath, file, True) = 0 Then
                                    Continue For
                                End If

                                Dim currentFolder As New DirectoryInfo(file)
                                Dim subFolder As New DirectoryInfo(Path.Combine(documentTargetPath, currentFolder.Name))
                                If Not subFolder.Exists Then
                                    subFolder.Create()
                                End If

                                Dim currentSubFiles = Directory.GetFiles(currentFolder.FullName, "*.*", SearchOption.AllDirectories)

                                For Each currentSubFileName In currentSubFiles

                                    Dim currentSubFile As New System.IO.FileInfo(currentSubFileName)
                                    System.IO.File.Copy(currentSubFile.FullName, Path.Combine(subFolder.FullName, currentSubFile.Name), True)

                                Next

                            Next

                            ' The top-level files of the old folder are then copied with
                            ' overwrite, which covers again the files SecureCopy placed above.
                            ' This whole folder copy repeats for each document row that shares the
                            ' folder.
                            For Each file As String In From f In Directory.GetFiles(documentPath) Where Not f.Equals(beratNamecommon)

                                Dim currentFile As New System.IO.FileInfo(file)

                                System.IO.File.Copy(Path.Combine(documentPath, currentFile.Name), Path.Combine(documentTargetPath, currentFile.Name), True)
                            Next
                        End If

                        ' Stylesheets are added to each target folder after its files are copied,
                        ' and only when they are absent.
                        CopyXslt(documentTargetPath)
                    Next

                Catch ex As Exception

                    Throw New System.Exception("'" & activeDAL.Connection.Database & "' şirketine ait arşiv taşınamadı! Hata Detayı: " & ex.Message)

                End Try

            Next


            ' Runs once after all ledger types, with whatever row was found. A Nothing row makes
            ' it do nothing, and its own errors are only logged, so it cannot fail the archive
            ' change. The berat lands in the new root, not in a month folder.
            MoveDefterRaporBerati(drJournal_Max, newDirectory.FullName, Nothing, activeDAL)

            ' Creates the root here when nothing was copied into it, for example when no rows
            ' matched.
            If Not Directory.Exists(newDirectory.FullName) Then
                newDirectory.Create()
            End If


            ' Result is set True only on this path and on the no-change path above.
            _result.Message = "'" & activeDAL.Connection.Database & "' şirketine ait """ & oldDirectory.FullName & """ e-Defter arşiv dizininiz, GİB tarafından e-Defter uygulama kılavuzlarında yapılan değişiklik gereğince """ & newDirectory.FullName & """ olarak değiştirilmiştir."
            _result.Result = True

            Return _result

        Catch ex As Exception
            _result.Message = "'" & activeDAL.Connection.Database & "' şirketine ait e-Defter arşiv dizini taşıma esnasında hata oluştu." & vbCrLf & ex.Message
            _result.Ex = ex
            Return _result
        End Try

    End Function


    ''' <summary>
    ''' Copies one file with overwrite, creating the target folder first, and does nothing when the
    ''' source is missing. Any I/O error is rethrown as a new exception that carries the original
    ''' message text but not the original exception.
    ''' </summary>
    Private Sub SecureCopy(sourceFile As String, targetFile As String)
        Try
            If Not System.IO.File.Exists(sourceFile) Then
                Exit Sub
            End If

            Dim fi As New DirectoryInfo(Path.GetDirectoryName(targetFile))
            If Not fi.Exists Then
                fi.Create()
            End If

            System.IO.File.Copy(sourceFile, targetFile, True)
        Catch ex As Exception
            Throw New Exception("Dosya taşıma işleminde hata oluştu, işlem durduruldu! Lütfen daha sonra tekrar deneyin." & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Ensures the destination exists and gives it the four stylesheets from Generics.XsltPath.
    ''' Files already there are kept, which also keeps File.Copy, called without overwrite, from
    ''' failing on them.
    ''' </summary>
    Private Sub CopyXslt(XSLTDestinationPath As String)
        If Not Directory.Exists(XSLTDestinationPath) Then
            Directory.CreateDirectory(XSLTDestinationPath)
        End If

        If Not File.Exists(Path.Combine(XSLTDestinationPath, "yevmiye.xslt")) Then
            File.Copy(Path.Combine(Generics.XsltPath, "yevmiye.xslt"), Path.Combine(XSLTDestinationPath, "yevmiye.xslt"))
        End If

        If Not File.Exists(Path.Combine(XSLTDestinationPath, "kebir.xslt")) Then
            File.Copy(Path.Combine(Generics.XsltPath, "kebir.xslt"), Path.Combine(XSLTDestinationPath, "kebir.xslt"))
        End If

        If Not File.Exists(Path.Combine(XSLTDestinationPath, "berat.xslt")) Then
            File.Copy(Path.Combine(Generics.XsltPath, "berat.xslt"), Path.Combine(XSLTDestinationPath, "berat.xslt"))
        End If

        If Not File.Exists(Path.Combine(XSLTDestinationPath, "defterraporu.xslt")) Then
            File.Copy(Path.Combine(Generics.XsltPath, "defterraporu.xslt"), Path.Combine(XSLTDestinationPath, "defterraporu.xslt"))
        End If

    End Sub

    ''' <summary>
    ''' Reads entries by the integer keys 1 through the key count, so entries under any other key
    ''' are never visited, and Nothing entries are skipped. The first failed result is added to the
    ''' list and ends the loop, so later databases are not processed and the failure is the list's
    ''' last element.
    ''' </summary>
    Private Function ChangeExistingDefterArsivForAllPeriods() As List(Of ChangeExistingDefterArsivResult)

        Dim aRes As New List(Of ChangeExistingDefterArsivResult)

        For current As Integer = 1 To Generics.JournalObject.MuhasebeDataBaseForArchiveChange.Keys.Count

            If IsNothing(Generics.JournalObject.MuhasebeDataBaseForArchiveChange(current)) Then
                Continue For
            End If

            Dim cRes = Me.ChangeExistingDefterArsiv(Generics.JournalObject.MuhasebeDataBaseForArchiveChange(current))

            aRes.Add(cRes)

            If cRes.Result = False Then
                Exit For
            End If

        Next

        Return aRes

    End Function

    ''' <summary>
    ''' Copies the trial-balance berat of the latest journal document, plus its zip, from the row's
    ''' folder to strNewPathFullName, then moves the zip on the cloud. It needs the row plus either
    ''' an entity row or a DAL to read one; otherwise it returns at once.
    ''' </summary>
    Private Sub MoveDefterRaporBerati(drJournal_Max As DataRow, strNewPathFullName As String, Optional drEntityInfoRow As DataRow = Nothing, Optional activeDal As DAL = Nothing)

        If Not IsNothing(drJournal_Max) Then

            If IsNothing(drEntityInfoRow) AndAlso IsNothing(activeDal) Then

                Exit Sub

            End If


            ' Every failure below, from loading through copying, is logged and swallowed; a
            ' failure of the logger itself is swallowed too.
            Try
                If IsNothing(drEntityInfoRow) Then
                    drEntityInfoRow = GetEntityInfo(activeDal)
                End If

                Dim defterObj As Defter = DefterFactory.CreateJournalObject

                defterObj.SmartCardPinProc = Generics.JournalObject.SmartCardPinProc

                defterObj.LicenceManager = Generics.JournalObject.LicenceManager

                Try
                    defterObj.Entity_Information.Load(drEntityInfoRow)
                Catch

                End Try

                ' Unlike the main loop, these values go through ToString before conversion.
                defterObj.Document_Info.PeriodCoveredStart = New Defter.glDate(CLng(drJournal_Max.Item("periodCoveredStart").ToString))
                defterObj.Document_Info.PeriodCoveredEnd = New Defter.glDate(CLng(drJournal_Max.Item("periodCoveredEnd").ToString))
                defterObj.Document_Info.UniqueID = CInt(drJournal_Max.Item("uniqueID").ToString.Substring(7))
                defterObj.Document_Info.DocumentId = CInt(drJournal_Max.Item("documentId").ToString)
                defterObj.Document_Info.CreatedVia = DirectCast(drJournal_Max.Item("createdVia"), Defter.DefterCreatedVia)

                ' The journal is loaded before its period is recorded as the entity's last journal
                ' period. That Entity_Information is then passed to the trial balance load.
                defterObj.Load(False)

                defterObj.Entity_Information.LastJournalPeriodStart = defterObj.Document_Info.PeriodCoveredStart
                defterObj.Entity_Information.LastJournalPeriodEnd = defterObj.Document_Info.PeriodCoveredEnd

                Dim TB As TrialBalance = TrialBalance.CreateTrialBalanceObject

                TB.LicenceManager = defterObj.LicenceManager
                TB.SmartCardPinProc = defterObj.SmartCardPinProc

                TB.Load_TrialBalance(defterObj.Entity_Information, defterObj.Document_Info)

                Dim newJournalReportBeratPath As String

                Dim currentJournalPath = drJournal_Max.Item("documentPath").ToString

                ' Only the file name of TB.BeratName is used. It is placed in the row's old
                ' documentPath to form the source, and in the new root to form the target.
                Dim currentJournalBeratPath = Path.Combine(currentJournalPath, Path.GetFileName(TB.BeratName))
                Dim currentJournalBeratZipPath = Path.Combine(currentJournalPath, Path.GetFileNameWithoutExtension(TB.BeratName) & ".zip")

                Dim newJournalPath = strNewPathFullName

                newJournalReportBeratPath = Path.Combine(newJournalPath, Path.GetFileName(TB.BeratName))

                SecureCopy(currentJournalBeratPath, newJournalReportBeratPath)
                SecureCopy(currentJournalBeratZipPath, Path.Combine(newJournalPath, Path.GetFileNameWithoutExtension(newJournalReportBeratPath) & ".zip"))

                defterObj.MoveDefterRaporBeratiOnCloud(currentJournalBeratZipPath, Path.Combine(newJournalPath, Path.GetFileNameWithoutExtension(newJournalReportBeratPath) & ".zip"), True)

            Catch ex As Exception
                Try
                    Generics.Logger.Error("MoveDefterRaporBerati Fail" & vbCrLf & ex.ToString)
                Catch
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns whether utn should stay visible, and hides nothing unless the application runs
    ''' read-only or the user profile is Admin. A node with children is visible when at least one
    ''' child is, whatever its own key says. For example, DEFTER with ENTITY_INFORMATION (hidden)
    ''' and BELGE_ARAMA with DocumentSearch True stays visible. Every child is visited with no early
    ''' exit, so hidden children are removed even after a visible one is found.
    ''' </summary>
    Private Function AuthorizeMenuItems(Optional ByVal utn As Infragistics.Win.UltraWinTree.UltraTreeNode = Nothing) As Boolean
        If Not Defter.RunReadOnly AndAlso Generics.ExtensionObject.UserProfile <> MembershipProfile.ProfileLevels.Admin Then
            Return True
        End If

        Dim _displayToolBar As Boolean = True

        If utn Is Nothing Then
            utn = menuTreeAdmin.Nodes("DEFTER")
        End If

        Dim utnSub As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim utb As Infragistics.Win.UltraWinToolbars.ToolBase

        ' These six keys always hide; the ledger and journal keys hide when processing runs on the
        ' service; SIRKETSEC hides in the Data application type; BELGE_ARAMA hides when document
        ' search is off. All other keys default to visible.
        Select Case utn.Key
            Case "ENTITY_INFORMATION", "SMARTCARDPIN", "DEFTER_ARSIVLE", "GIB_EDEFTER", "DEFTER_PANEL", "DEFTER_ROLLBACK"
                _displayToolBar = False
            Case "KEBIR_DEFTER", "YEVMIYE_DEFTER", "YEVMIYEKEBIR_DEFTER"
                If Generics.EDefterProcessOnServiceSetting = True Then
                    _displayToolBar = False
                End If
            Case "SIRKETSEC"
                If Generics.EBookApplication = Enums.EBookApplicationType.Data Then
                    _displayToolBar = False
                ElseIf Generics.EBookApplication = Enums.EBookApplicationType.Winform Then
                End If
            Case "BELGE_ARAMA"
                If Generics.DocumentSearch = False Then
                    _displayToolBar = False
                End If
        End Select

        If utn.HasNodes Then
            _displayToolBar = False
            For Each utnSub In utn.Nodes
                If AuthorizeMenuItems(utnSub) = True Then _displayToolBar = True
            Next
        End If

        ' A hidden node also loses the tbmMain tool with the same key.
        If _displayToolBar = False Then
            utb = tbmMain.Tools.Item(utn.Key)
            tbmMain.Tools.Remove(utb)
            utn.Visible = False
        End If

        Return _displayToolBar

    End Function

    ''' <summary>
    ''' Hides direct children of DEFTER according to the service setting and the application type,
    ''' and never shows a node again. In the Data application type it also removes SIRKETSEC,
    ''' reached through DEFTERTOOLBAR.
    ''' </summary>
    Private Sub AuthorizeMenuItemsOnEDefterProcess()

        Dim utb As Infragistics.Win.UltraWinToolbars.ToolBase
        Dim utbSub As Infragistics.Win.UltraWinToolbars.ToolBase
        Dim utbDeftertoolBarSubItem As Infragistics.Win.UltraWinToolbars.ToolBase
        Dim utbDEFTERFileDeftertoolBarSubItem As Infragistics.Win.UltraWinToolbars.ToolBase

        Dim _displayToolBar As Boolean = True

        Dim utnSub As Infragistics.Win.UltraWinTree.UltraTreeNode


        For Each utnSub In menuTreeAdmin.Nodes("DEFTER").Nodes()
            If utnSub Is Nothing Then
                utnSub = menuTreeAdmin.Nodes("DEFTER")
            End If

            Select Case utnSub.Key
                ' _displayToolBar is declared outside the loop. So for the second case under an
                ' application type other than Data or Winform, it keeps the value from the
                ' previously matched node.
                Case "KEBIR_DEFTER", "YEVMIYE_DEFTER", "DEFTER_ARSIVLE", "ARSIVDEKI_DEFTERLER", "YEVMIYEKEBIR_DEFTER"
                    _displayToolBar = Not Generics.EDefterProcessOnServiceSetting
                Case "DEFTER_PANEL", "DEFTER_ROLLBACK", "BELGE_ARAMA"
                    If Generics.EBookApplication = Enums.EBookApplicationType.Data Then
                        _displayToolBar = True
                    ElseIf Generics.EBookApplication = Enums.EBookApplicationType.Winform Then
                        _displayToolBar = True
                    End If
                Case Else
                    Continue For
            End Select

            If _displayToolBar = False Then
                ' The tool is removed only if present, so a key that is already gone is skipped.
                If tbmMain.Tools.Exists(utnSub.Key) Then
                    utb = tbmMain.Tools.Item(utnSub.Key)
                    tbmMain.Tools.Remove(utb)
                End If
                utnSub.Visible = False
            End If
        Next

        If Generics.EBookApplication = Enums.EBookApplicationType.Data Then

            If tbmMain.Toolbars.Exists("DEFTERTOOLBAR") = False Then
                Exit Sub
            End If

            ' Each lookup goes through the tool's own ToolbarsManager. Once SIRKETSEC is removed
            ' from that manager's Tools, the Exists check fails on later passes through the same
            ' manager.
            For Each utbDeftertoolBarSubItem In tbmMain.Toolbars.Item("DEFTERTOOLBAR").Tools
                If IsNothing(utbDeftertoolBarSubItem.ToolbarsManager) Then Continue For
                If utbDeftertoolBarSubItem.ToolbarsManager.Tools.Exists("FILE_DEFTER") Then
                    utbDEFTERFileDeftertoolBarSubItem = utbDeftertoolBarSubItem.ToolbarsManager.Tools.Item("FILE_DEFTER")
                    If Not IsNothing(utbDEFTERFileDeftertoolBarSubItem) Then
                        If IsNothing(utbDEFTERFileDeftertoolBarSubItem.ToolbarsManager) Then Continue For
                        If utbDEFTERFileDeftertoolBarSubItem.ToolbarsManager.Tools.Exists("SIRKETSEC") Then
                            utbSub = utbDEFTERFileDeftertoolBarSubItem.ToolbarsManager.Tools.Item("SIRKETSEC")
                            If IsNothing(utbSub) Then Continue For
                            utbDEFTERFileDeftertoolBarSubItem.ToolbarsManager.Tools.Remove(utbSub)
                        End If
                    End If
                End If
            Next
        ElseIf Generics.EBookApplication = Enums.EBookApplicationType.Winform Then

        End If

    End Sub

#End Region



End Class
