' Lets the user pick an e-Defter berat, either an XML file or a ZIP holding one, check it, and
' then archive the matching e-Defter file. The file dialog and drag-drop both go through
' ValidateBerat. ValidateBerat loads the berat directly or through ExtractAndLoadBerat, and
' LoadElektronikDefter then builds the Defter object and works out which defter file belongs to
' it. On OK, DefterArsivle reads that defter, archives it with the berat, copies the berat beside
' the archive, saves the dialog settings and clears the workflow panel rows. The berat document,
' namespace manager, Defter object and defter path are shared fields, so validation must run
' before archiving.
Imports Link.Common.Data
Imports System.IO
Imports System.Xml
Imports Link.Genel.eDefter.Utils
Imports Link.Genel.eDefter.Utils.Generics
Imports Link.Common.Controls
Imports Ionic.Zip
Imports Link.Genel.eDefter.Utils.Defter

Public Class frmDefterArsiv
    ''' <summary>
    ''' Folder and filter index for the open dialog: read from the exe config on Load, updated on a
    ''' valid pick, and written back after archiving.
    ''' </summary>
    Private _fileInitialDirectory As String
    Private _fileFilterIndex As Integer
    Private _beratDocument As New XmlDocument
    Private _namespaceMngr As XmlNamespaceManager
    Private _defterFileName As String
    Private _elektronikDefter As Defter
    ''' <summary>
    ''' Path of a berat extracted from a ZIP into the temp folder; empty until the first extraction,
    ''' and deleted before the next extraction and on close.
    ''' </summary>
    Private _tempBeratFileName As String = String.Empty

    ''' <summary>
    ''' DefterArsivle shows and swallows its own errors, so the dialog still closes with OK after a
    ''' failed archive.
    ''' </summary>
    Private Sub toolOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolOk.Click
        If String.IsNullOrWhiteSpace(txtBerat.Text) Then
            LinkMessageBox.Show("Lütfen arşivlenecek e-Defter beratını seçiniz!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        DefterArsivle()
        Me.DialogResult = Windows.Forms.DialogResult.OK

        CloseWindow()
    End Sub

    Private Sub toolCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolCancel.Click
        CloseWindow()
    End Sub

    Private Sub frmKirilimEkle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFileOpenDlgSettings()
    End Sub

    ''' <summary>
    ''' The config is opened by building the exe path from the app folder and assembly name. Missing
    ''' keys fall back to the app folder, filter index 0 and the checkbox's designer value; a
    ''' non-numeric or non-boolean value makes CInt or CBool throw here.
    ''' </summary>
    Private Sub LoadFileOpenDlgSettings()
        Dim executable = Configuration.ConfigurationManager.OpenExeConfiguration(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe")
        Dim key As Configuration.KeyValueConfigurationElement

        key = executable.AppSettings.Settings("FileInitialDirectory")
        If key IsNot Nothing Then
            _fileInitialDirectory = key.Value.ToString
        Else
            _fileInitialDirectory = My.Application.Info.DirectoryPath
        End If

        key = executable.AppSettings.Settings("FileFilterIndex")
        If key IsNot Nothing Then
            _fileFilterIndex = CInt(key.Value)
        Else
            _fileFilterIndex = 0
        End If

        key = executable.AppSettings.Settings("SignWithArchive")
        If key IsNot Nothing Then
            chkSignWithArchive.Checked = CBool(key.Value)
        End If
    End Sub

    ''' <summary>
    ''' Each key is added when absent and overwritten otherwise, and Save writes the exe config file
    ''' to disk.
    ''' </summary>
    Private Sub SaveFileOpenDlgSettings()
        Dim executable = Configuration.ConfigurationManager.OpenExeConfiguration(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe")
        Dim key As Configuration.KeyValueConfigurationElement

        key = executable.AppSettings.Settings("FileInitialDirectory")
        If key Is Nothing Then
            executable.AppSettings.Settings.Add("FileInitialDirectory", _fileInitialDirectory)
        Else
            executable.AppSettings.Settings("FileInitialDirectory").Value = _fileInitialDirectory
        End If

        key = executable.AppSettings.Settings("FileFilterIndex")
        If key Is Nothing Then
            executable.AppSettings.Settings.Add("FileFilterIndex", CStr(_fileFilterIndex))
        Else
            executable.AppSettings.Settings("FileFilterIndex").Value = CStr(_fileFilterIndex)
        End If

        key = executable.AppSettings.Settings("SignWithArchive")
        If key Is Nothing Then
            executable.AppSettings.Settings.Add("SignWithArchive", CStr(chkSignWithArchive.Checked))
        Else
            executable.AppSettings.Settings("SignWithArchive").Value = CStr(chkSignWithArchive.Checked)
        End If

        executable.Save()
    End Sub

    ''' <summary>
    ''' Only the first dropped file is used, and the box is filled only when that file validates.
    ''' </summary>
    Private Sub txtBerat_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtBerat.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim fileName As String = CType(e.Data.GetData(DataFormats.FileDrop), String())(0)
            If ValidateBerat(fileName) Then
                Me.txtBerat.Text = fileName
            End If
        End If
    End Sub

    ''' <summary>
    ''' Without setting Effect here the drop is refused and DragDrop never fires.
    ''' </summary>
    Private Sub txtBerat_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtBerat.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    ''' <summary>
    ''' The remembered folder and filter index change only after the chosen file validates.
    ''' RestoreDirectory keeps the process's current directory unchanged.
    ''' </summary>
    Private Sub txtBerat_EditorButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles txtBerat.EditorButtonClick
        Dim fileOpenDlg As New OpenFileDialog

        fileOpenDlg.InitialDirectory = _fileInitialDirectory
        fileOpenDlg.Filter = "xml Dosyalar (*.xml)|*.xml|Tüm dosyalar (*.*)|*.*"
        fileOpenDlg.FilterIndex = _fileFilterIndex
        fileOpenDlg.RestoreDirectory = True
        fileOpenDlg.Title = grpDefterArsiv.Text

        If fileOpenDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If Not ValidateBerat(fileOpenDlg.FileName) Then
                Exit Sub
            End If

            Me.txtBerat.Text = fileOpenDlg.FileName

            _fileInitialDirectory = Path.GetDirectoryName(fileOpenDlg.FileName)
            _fileFilterIndex = fileOpenDlg.FilterIndex
        End If
    End Sub

    ''' <summary>
    ''' The extension test ignores case, so "a.XML" is loaded as XML, while any other extension is
    ''' treated as a ZIP. Every exception, and a missing defter file, is shown to the user and turns
    ''' into False. The shared fields may already hold data from the rejected berat.
    ''' </summary>
    Private Function ValidateBerat(berat As String) As Boolean
        ' Emptied first, as the loads below replace what an earlier berat left; the caller fills it
        ' only when this berat validates.
        Me.txtBerat.Text = String.Empty
        Try
            If String.Compare(Path.GetExtension(berat), ".xml", StringComparison.InvariantCultureIgnoreCase) = 0 Then
                _beratDocument.Load(berat)
                LoadElektronikDefter()
            Else
                ExtractAndLoadBerat(berat)
            End If

            ' _defterFileName comes from LoadElektronikDefter, either from a documentInformation
            ' row or from the Defter object's FileName.
            If Not File.Exists(_defterFileName) Then
                LinkMessageBox.Show("Arşivlemek istediğiniz berat dosyasına ait" & ControlChars.NewLine &
                                    _defterFileName & ControlChars.NewLine &
                                    "e-Defter dosyası bulunamadı!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Catch ex As Exception
            LinkMessageBox.Show("Berat dosyası doğrulanamadı! Hata:" & ControlChars.NewLine &
                                ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Runs in two phases. A failure while archiving stops before the panel state is touched. A
    ''' failure while clearing that state only warns, because the archive is already written.
    ''' </summary>
    Private Sub DefterArsivle()
        Dim defterDocument As New XmlDocument

        Try
            defterDocument = Generics.XEEInjectionPrevention(_defterFileName, False)
            ' The namespace manager built for the berat supplies the xbrli and gl-cor prefixes
            ' here; entriesComment must exist, and its text heads the success message.
            Dim entriesCommentNode = defterDocument.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:entriesComment", _namespaceMngr)

            If entriesCommentNode Is Nothing Then
                LinkMessageBox.Show("Geçersiz defter dosyası!" & ControlChars.NewLine &
                                    _defterFileName, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            'KİDOK
            _elektronikDefter.Archive(defterDocument, _beratDocument, chkSignWithArchive.Checked)

            'Beratı kopyala
            Dim targetBeratFullName As String = Path.Combine(Path.GetDirectoryName(_elektronikDefter.BeratName), Path.GetFileName(txtBerat.Text))

            ' The berat goes into the folder of BeratName under the selected file's name. The copy
            ' is skipped when that is the same path (ignoring case), since a file can't be copied
            ' onto itself, and otherwise overwrites.
            If String.Compare(txtBerat.Text, targetBeratFullName, StringComparison.InvariantCultureIgnoreCase) <> 0 Then
                File.Copy(txtBerat.Text, targetBeratFullName, True)
            End If

            SaveFileOpenDlgSettings()

            Dim strCloudErrorMessages As String = String.Empty

            ' Cloud error text is read and shown only when cloud use is on, and it doesn't stop
            ' the success message.
            If Cloud.UseCloud Then
                strCloudErrorMessages = _elektronikDefter.EDefter_CloudErrorMessages
                If Not String.IsNullOrEmpty(strCloudErrorMessages) Then
                    LinkMessageBox.Show(strCloudErrorMessages, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If

            LinkMessageBox.Show(entriesCommentNode.InnerText & ControlChars.NewLine &
                                "Başarıyla arşivlendi!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

            JournalObject.RaiseEventEBookArchieved()
        Catch ex As Exception
            LinkMessageBox.Show("Arşivleme işlemi başarısız! Hata:" & ControlChars.NewLine &
                                ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        'Dönem arşivlendiği için panel durumunu temizle
        Try

            ' Removes the LastActivityStep and LastActivityPeriod entries of section
            ' EDefterWorkFlow from SIN through bound parameters, because the period is now
            ' archived.
            Generics.MuhasebeDal_Helper.Parameters("SSection") = "EDefterWorkFlow"
            Generics.MuhasebeDal_Helper.Parameters("SEntry_LastActivityStep") = "LastActivityStep"
            Generics.MuhasebeDal_Helper.Parameters("SEntry_LastActivityPeriod") = "LastActivityPeriod"
            Generics.MuhasebeDal_Helper.ExecuteNonQuery("DELETE FROM SIN WHERE SSection=@SSection AND (SEntry=@SEntry_LastActivityStep OR SEntry=@SEntry_LastActivityPeriod)")
        Catch ex As Exception
            LinkMessageBox.Show("Dönem başarılı biçimde arşivlendi, ancak panel durumu temizleme işlemi sırasında hata oluştu." & vbNewLine &
                                "Hata Detayı:" & ex.Message, "Durum Temizleme Hatası!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Expects the ZIP to hold an XML named like the ZIP itself, for example abc.zip gives
    ''' TempPath\abc.xml. Read errors and parse errors are each rethrown with a general message, and
    ''' the original exception text is dropped.
    ''' </summary>
    Private Sub ExtractAndLoadBerat(beratZipFile As String)
        ' The old temp berat is deleted before its path is replaced; otherwise it would be left
        ' behind.
        DeleteTempBerat()
        _tempBeratFileName = Path.Combine(CommonDefinitions.TempPath, Path.GetFileNameWithoutExtension(beratZipFile) + ".xml")

        Try
            Using zip As ZipFile = ZipFile.Read(beratZipFile)
                For Each e As ZipEntry In zip
                    ' Every entry is extracted, and files of the same name in the temp folder are
                    ' overwritten.
                    ExtractWithEntryOverwritePrevention(CommonDefinitions.TempPath, e, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                Next
            End Using
        Catch ex As Exception
            Throw New Exception("'" + beratZipFile + "' dosyası geçerli bir ZIP dosyası değil!")
        End Try

        Try
            _beratDocument = XEEInjectionPrevention(_tempBeratFileName, False)

            ' Because this call is inside the Try, a berat that parses but lacks its required
            ' nodes is also reported as an invalid XML file.
            LoadElektronikDefter()
        Catch ex As Exception
            Throw New Exception("'" + Path.GetFileNameWithoutExtension(beratZipFile) + ".xml' dosyası geçerli bir XML dosyası değil!")
        End Try
    End Sub

    ''' <summary>
    ''' Needs _beratDocument to be loaded already. It builds the namespace manager that
    ''' DefterArsivle reuses, then fills _elektronikDefter and _defterFileName.
    ''' </summary>
    Private Sub LoadElektronikDefter()
        'Berat doğrulama
        _namespaceMngr = New XmlNamespaceManager(_beratDocument.NameTable)

        _namespaceMngr.AddNamespace("xbrli", "http://www.xbrl.org/2003/instance")
        _namespaceMngr.AddNamespace("gl-cor", "http://www.xbrl.org/int/gl/cor/2006-10-25")

        Dim defterDal As DAL
        Dim defterDalHelper As DALHelper
        Dim dtDocument As DataTable
        Dim dtDefter As DataTable

        Dim defterTypeNode As XmlNode = _beratDocument.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:entriesType", _namespaceMngr)
        Dim periodCoveredStart As XmlNode = _beratDocument.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:periodCoveredStart", _namespaceMngr)
        Dim periodCoveredEnd As XmlNode = _beratDocument.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:periodCoveredEnd", _namespaceMngr)
        Dim uniqueID As XmlNode = _beratDocument.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:uniqueID", _namespaceMngr)

        ' Period start, period end and entriesType are required, and any missing one rejects the
        ' berat.
        If periodCoveredStart Is Nothing OrElse periodCoveredEnd Is Nothing OrElse defterTypeNode Is Nothing Then
            Throw New Exception("Geçersiz berat dosyası!")
        End If

        'Nesneyi yarat
        Dim periodStartValues() As String = periodCoveredStart.InnerText.Split("-"c)
        Dim periodEndValues() As String = periodCoveredEnd.InnerText.Split("-"c)

        ' Only an entriesType equal to the Journal enum name gives a journal object; any other
        ' value gives a ledger object.
        If defterTypeNode.InnerText = DefterType.Journal.ToString Then
            _elektronikDefter = DefterFactory.CreateJournalObject()

        Else
            _elektronikDefter = DefterFactory.CreateLedgerObject()
        End If

        ' A license manager is attached only when the factory left none.
        If Not IsNothing(_elektronikDefter) AndAlso IsNothing(_elektronikDefter.LicenceManager) Then
            _elektronikDefter.LicenceManager = DefterFactory.CreateLicenseManager()
        End If

        'Defter kayıt tarihi vb üzere özelliklerin doldurulması için defteri yükle
        Dim _uniqueID As String = uniqueID.InnerText

        ' IDs longer than 13 characters are cut to the first 7 plus the last 6, so
        ' "ABCDEFGHIJKLMNOPQRST" becomes "ABCDEFGOPQRST", the form searched in
        ' documentInformation.
        If _uniqueID.Length > 13 Then
            _uniqueID = _uniqueID.Substring(0, 7) & _uniqueID.Substring(_uniqueID.Length - 6)
        End If

        defterDal = New DAL(ConnectionTypes.GenelMuhasebe, False, False, False)
        defterDalHelper = New DALHelper(defterDal)

        dtDefter = Nothing
        dtDefter = defterDalHelper.ExecuteDataTable("SELECT * FROM entityInformation", "entityInformation")
        ' Only the first entityInformation row is used; an empty table makes Rows(0) throw.
        _elektronikDefter.Entity_Information.Load(dtDefter.Rows(0))

        With _elektronikDefter
            ' The period is set before Load so the load runs for this berat's period, and it is
            ' then copied into the entity's last journal period.
            .Document_Info.PeriodCoveredStart = New glDate(New DateTime(CInt(periodStartValues(0)), CInt(periodStartValues(1)), CInt(periodStartValues(2))))
            .Document_Info.PeriodCoveredEnd = New glDate(New DateTime(CInt(periodEndValues(0)), CInt(periodEndValues(1)), CInt(periodEndValues(2))))

            .Load(False)
            .Entity_Information.LastJournalPeriodStart = .Document_Info.PeriodCoveredStart
            .Entity_Information.LastJournalPeriodEnd = .Document_Info.PeriodCoveredEnd
        End With

        defterDalHelper.Parameters("uniqueID") = _uniqueID
        dtDocument = defterDalHelper.ExecuteDataTable("SELECT documentName,documentPath FROM documentInformation WHERE uniqueID=@uniqueID", "")

        ' The first matching document row gives the defter path; with no match, the Defter
        ' object's own FileName is used.
        If dtDocument.Rows.Count > 0 Then
            _defterFileName = Path.Combine(dtDocument.Rows(0)("documentPath").ToString, dtDocument.Rows(0)("documentName").ToString)
        Else
            _defterFileName = _elektronikDefter.FileName
        End If
    End Sub

    Private Sub DeleteTempBerat()
        ' Does nothing when no berat was extracted or its file is already gone.
        If Not String.IsNullOrWhiteSpace(_tempBeratFileName) AndAlso File.Exists(_tempBeratFileName) Then
            File.Delete(_tempBeratFileName)
        End If
    End Sub

    ''' <summary>
    ''' Both OK and Cancel close through here, so an extracted temp berat is removed first.
    ''' </summary>
    Private Sub CloseWindow()
        DeleteTempBerat()
        Me.Close()
    End Sub

End Class
