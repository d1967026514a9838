' Shared UI helpers: grid value lists and layouts, opening XBRL GL ledger files as journal or
' ledger forms or as XSLT-rendered HTML, downloading a zipped file from a SOAP service, PIN and
' smart-card settings, and parsing ledger paths. GetDataTable, GetDataTableForAcc,
' GetAccountDataTable and FillBalanceTable share one flow: build a year-month file mask, unzip
' matching archives, gather unique XML paths into the module-level _allFiles list, sort it, then
' feed each document to the shared JournalObject. Because each loader resets _allFiles and reuses
' JournalObject, their calls must not overlap. HTML rendering tries the framework XSLT engine
' before Saxon.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports Link.Genel.eDefter.Utils.Enums
Imports Infragistics.Documents.Excel
Imports Microsoft.Win32
Imports System.Xml.Xsl
Imports System.Xml
Imports System.IO
Imports Link.Genel.eDefter.Utils
Imports Link.Common.Admin
Imports Link.Common.Controls
Imports Link.Genel.Signature.eBelgeIntegration
Imports HtmlAgilityPack

Module modMain
    ''' <summary>
    ''' Each loader clears and rebuilds this list by rescanning the folders, so GetDataTable paging
    ''' relies on the rebuilt list holding lastFile again, in the same order, on the next call.
    ''' </summary>
    Private _allFiles As List(Of String)

    ''' <summary>
    ''' A module's Sub New runs once, before the first use of any module member, so the resolver is
    ''' only registered from that moment; an assembly needed before the module is first touched
    ''' cannot be served by it.
    ''' </summary>
    Sub New()
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf AssemblyResolver
    End Sub

    ''' <summary>
    ''' Serves just one simple name: when the runtime cannot find System.Net.Http.Primitives, it
    ''' loads the copy that sits beside the executable. Any other name, a missing file or a load
    ''' error returns Nothing, which lets the runtime raise its normal load failure.
    ''' </summary>
    Private Function AssemblyResolver(sender As Object, e As ResolveEventArgs) As System.Reflection.Assembly
        If IsNothing(e) OrElse String.IsNullOrEmpty(e.Name) Then Return Nothing
        ' AssemblyName parses the full display name, and only its simple Name is matched below, so
        ' version, culture and public key token play no part in the choice.
        Dim refAsmName As New System.Reflection.AssemblyName(e.Name)
        Dim filePath As String
        Try
            filePath = My.Application.Info.DirectoryPath & "\"
            Select Case refAsmName.Name
                Case "System.Net.Http.Primitives"
                    filePath &= "System.Net.Http.Primitives.dll"
                Case Else
                    Return Nothing
            End Select

            If IO.File.Exists(filePath) = False Then Return Nothing
            Return System.Reflection.Assembly.LoadFrom(filePath)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Applies the embedded DefaultGridLayout.xml resource to the grid while the form's layout is
    ''' suspended. The resource must exist in the entry assembly under the executing assembly's name
    ''' plus ".DefaultGridLayout.xml". Any failure is swallowed, breaking into an attached debugger,
    ''' so the grid keeps its current layout and ResumeLayout still runs.
    ''' </summary>
    Public Sub LoadGridLayout(frm As Form, grd As LinkGrid)
        frm.SuspendLayout()

        Try
            Dim ressid As String = Reflection.Assembly.GetExecutingAssembly.GetName().Name & ".DefaultGridLayout.xml"
            ' If the resource is absent, GetManifestResourceStream returns Nothing and the
            ' StreamReader constructor throws, which lands in the Catch below instead of reaching
            ' the grid.
            Using sr As New IO.StreamReader(Reflection.Assembly.GetEntryAssembly.GetManifestResourceStream(ressid))
                grd.DisplayLayout.LoadFromXml(sr.BaseStream)
                sr.Close()
            End Using
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
        End Try

        frm.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Registers a value list keyed "DocType" on the grid layout so a column holding DocumentType
    ''' codes displays Turkish captions instead of numbers; FormatTransGrid attaches it to the
    ''' DocumentType column of band 1.
    ''' </summary>
    Public Function GetDocumentTypeList(grd As LinkGrid) As Infragistics.Win.ValueList

        Dim list As Infragistics.Win.ValueList = grd.DisplayLayout.ValueLists.Add("DocType")
        With list.ValueListItems
            ' The -1 entry gives rows that hold -1 instead of a document type a displayable dash.
            .Add(-1, "-") 'empty part
            .Add(DocumentType.Çek, "Çek")
            .Add(DocumentType.Fatura, "Fatura")
            .Add(DocumentType.MüşteriSipariş, "Müşteri Siparişi")
            .Add(DocumentType.SatıcıSipariş, "Satıcı Siparişi")
            .Add(DocumentType.Diğer, "Diğer")
            .Add(DocumentType.Makbuz, "Makbuz")
            .Add(DocumentType.Navlun, "Navlun")
            .Add(DocumentType.Senet, "Senet")
        End With
        Return list
    End Function

    ''' <summary>
    ''' Fills an "EntryType" value list whose members depend on Generics.EBookApplication: the
    ''' eDefter mode uses the EntryType enum with the correction pair, any other mode uses the
    ''' EntryTypeGIB enum, which instead offers inflation-adjustment, reversed inflation-adjustment
    ''' and exchange-difference types.
    ''' </summary>
    Public Function GetEntryTypeList(grd As LinkGrid) As Infragistics.Win.ValueList

        Dim list As Infragistics.Win.ValueList = grd.DisplayLayout.ValueLists.Add("EntryType")

        If Generics.EBookApplication = EBookApplicationType.eDefter Then
            With list.ValueListItems
                .Add(EntryType.Açılış, "Açılış")
                .Add(EntryType.Tahsil, "Tahsil")
                .Add(EntryType.Tediye, "Tediye")
                .Add(EntryType.Mahsup, "Mahsup")
                .Add(EntryType.DüzeltmeIptali, "Düzeltme İptali")
                .Add(EntryType.Düzeltme, "Düzeltme")
                .Add(EntryType.SonuçAktarım, "Sonuç Aktarım")
                .Add(EntryType.Kapanış, "Kapanış")
            End With
        Else
            With list.ValueListItems
                .Add(EntryTypeGIB.Açılış, "Açılış")
                .Add(EntryTypeGIB.Kapanış, "Kapanış")
                .Add(EntryTypeGIB.Tahsil, "Tahsil")
                .Add(EntryTypeGIB.Tediye, "Tediye")
                .Add(EntryTypeGIB.Mahsup, "Mahsup")
                .Add(EntryTypeGIB.EnflasyonDüzeltme, "Enflasyon Düzeltme")
                .Add(EntryTypeGIB.EnflasyonDüzeltmeTers, "Enflasyon Düzeltme Ters")
                .Add(EntryTypeGIB.SonuçAktarım, "Sonuç Aktarım")
                .Add(EntryTypeGIB.KurFarkı, "Kur Farkı")
            End With
        End If

        Return list
    End Function

    ''' <summary>
    ''' Maps the stored debit/credit codes "D" and "C" to their captions; "D" is the same code
    ''' LoadIslemler and ShowVoucher test on DebitCreditCode, where anything else counts as credit.
    ''' </summary>
    Public Function GetBorcAlacakList(grd As LinkGrid) As Infragistics.Win.ValueList

        Dim list As Infragistics.Win.ValueList = grd.DisplayLayout.ValueLists.Add("BA")
        With list.ValueListItems
            .Add("D", "Borç")
            .Add("C", "Alacak")
        End With
        Return list
    End Function

    ''' <summary>
    ''' Fills a combo with phone-type codes as stored values and Turkish captions as display text;
    ''' the codes are lowercase and hyphenated, so stored data must use exactly these spellings to
    ''' be shown with a caption.
    ''' </summary>
    Public Sub CreateTelefonTipList(cbo As Infragistics.Win.UltraWinEditors.UltraComboEditor)
        With cbo
            .Items.Add("bookkeeper", "Muhasebeci")
            .Items.Add("controller", "Denetim Birimi")
            .Items.Add("direct", "Direkt Numara")
            .Items.Add("fax", "Faks")
            .Items.Add("investor-relations", "Yatırımcı İlişkileri")
            .Items.Add("main", "Merkez")
            .Items.Add("switchboard", "telefon santrali")
            .Items.Add("other", "Diğer")
        End With
    End Sub

    ''' <summary>
    ''' Opens a ledger XML as an MDI child form of parent. toolKey is a file path; when that file is
    ''' missing, a zip with the same base name in the same folder is extracted to the temp folder
    ''' and the XML of that base name there is loaded instead. The documentInfo entriesType value
    ''' chooses a journal or a ledger object, which is deserialised and shown in the matching form.
    ''' </summary>
    Public Sub ShowDefter(toolKey As String, parent As Form)

        'xsl gösterme ayarı olmadığından xml'den bak.Aksi halde TTELEDEFTER'te bakmak gerek.
        Dim xdoc As New XmlDocument
        Dim frm As Form
        Dim defteradi As String
        Dim ext As String
        Dim defterObj As Defter
        Dim node As XmlNode
        Dim nodeDateEnd As XmlNode
        Dim nodeDateStart As XmlNode
        Dim nsmgr As XmlNamespaceManager

        If String.IsNullOrEmpty(toolKey) Then Return

        ' Both parts are taken from the caller's path before any zip redirect; ext turns into
        ' ".zip" only when the fallback archive is used, and that later triggers deleting the
        ' extracted temp copy.
        defteradi = IO.Path.GetFileNameWithoutExtension(toolKey)
        ext = IO.Path.GetExtension(toolKey)

        If IO.File.Exists(toolKey) = False Then

            ' The fallback looks only in the requested file's own folder, for <name>.zip; the
            ' extracted XML is expected to carry the same base name.
            Dim zipFilePath As String = IO.Path.Combine(IO.Path.GetDirectoryName(toolKey), defteradi & ".zip")
            If IO.File.Exists(zipFilePath) Then
                ext = ".zip"
                Generics.UnCompressFile(zipFilePath, CommonDefinitions.TempPath, True)
                toolKey = IO.Path.Combine(CommonDefinitions.TempPath, defteradi & ".xml")
            Else
                LinkMessageBox.Show("Dosya görüntülenemiyor! Görüntülenecek '" & toolKey & "' dosyası bulunamadı, lütfen dosya yolunun doğruluğunu kontrol edin!")
                Exit Sub
            End If

        End If

        ' XEEInjectionPrevention returns the parsed XmlDocument, an in-memory DOM, which is why
        ' the extracted temp XML can be deleted right afterwards.
        xdoc = Generics.XEEInjectionPrevention(toolKey, False)

        ' Only a copy extracted from a zip is removed; an XML the caller pointed to directly is
        ' left in place.
        If String.Compare(ext, ".zip", True) = 0 Then
            File.Delete(IO.Path.Combine(CommonDefinitions.TempPath, defteradi & ".xml"))
        End If

        ' The prefixes registered here must match those used in the XPath queries below; the
        ' namespace URIs, not the prefixes, decide the match against the file's elements.
        nsmgr = New XmlNamespaceManager(xdoc.NameTable)
        nsmgr.AddNamespace("xbrli", "http://www.xbrl.org/2003/instance")
        nsmgr.AddNamespace("gl-cor", "http://www.xbrl.org/int/gl/cor/2006-10-25")

        node = xdoc.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:entriesType", nsmgr)
        nodeDateStart = xdoc.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:periodCoveredStart", nsmgr)
        nodeDateEnd = xdoc.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:periodCoveredEnd", nsmgr)
        ' All three documentInfo nodes are required, so a file missing any of them is rejected
        ' with a message before deserialisation; the period nodes are only checked for presence
        ' and not read.
        If nodeDateStart Is Nothing OrElse nodeDateEnd Is Nothing OrElse node Is Nothing Then
            MessageBox.Show("Geçersiz elektronik defter dosyası!" & vbNewLine & toolKey, parent.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        ' entriesType is compared with the enum member's name text, so only an exact,
        ' case-sensitive match selects the journal; every other value is treated as a ledger.
        If node.InnerText = Defter.DefterType.Yevmiye.ToString Then
            defterObj = DefterFactory.CreateJournalObject()
        Else
            defterObj = DefterFactory.CreateLedgerObject()
        End If

        defterObj.DeSerialize(xdoc)

        ' Repeats the same test so the form type always matches the object type created for it
        ' above.
        If node.InnerText = Defter.DefterType.Yevmiye.ToString Then
            frm = New frmJournal(True, defterObj)
        Else
            frm = New frmLedger(True, defterObj)
        End If

        frm.FormBorderStyle = FormBorderStyle.Sizable
        frm.MdiParent = parent
        frm.Show()

    End Sub

    ''' <summary>
    ''' Fallback renderer used by ShowXslt when XslCompiledTransform fails. It compiles the
    ''' stylesheet with Saxon, runs it over the ledger file into the HTML file, then reopens that
    ''' HTML with HtmlAgilityPack and rewrites each img src through ReConvertToBase64 before saving
    ''' over the same file. Returns the full HTML path; any failure is rethrown as DefterException
    ''' code 19 carrying the inner exception text.
    ''' </summary>
    Private Function ConvertInvoice2HtmlWithSaxon(ByVal eBookFileName As String, ByVal htmlFileName As String, ByVal xslFileName As String) As String

        Try

            Dim p As New Saxon.Api.Processor()
            Dim compiler As Saxon.Api.XsltCompiler = p.NewXsltCompiler()

            Dim xmlInfoEBookFile As New System.IO.FileInfo(eBookFileName)
            Dim xmlInfoHtmlFile As New System.IO.FileInfo(htmlFileName)
            ' FileInfo.Create creates or truncates the output file; the writer is closed
            ' explicitly on both the error path and the normal path below so the file is released
            ' before HtmlAgilityPack reopens it.
            Dim xmlSwHtmlFile As New System.IO.StreamWriter(xmlInfoHtmlFile.Create(), System.Text.Encoding.UTF8)
            Dim htmlSerializer As New Saxon.Api.Serializer

            htmlSerializer.SetOutputProperty(Saxon.Api.Serializer.ENCODING, "UTF-8")
            htmlSerializer.SetOutputProperty(Saxon.Api.Serializer.METHOD, "html")
            htmlSerializer.SetOutputWriter(xmlSwHtmlFile)

            Try
                Using xmlFSEBookFile As System.IO.FileStream = xmlInfoEBookFile.OpenRead, xmlSRXslFile As New System.IO.StreamReader(xslFileName, System.Text.Encoding.UTF8)

                    Dim executable As Saxon.Api.XsltExecutable = compiler.Compile(xmlSRXslFile)
                    Dim transformer As Saxon.Api.XsltTransformer = executable.Load()
                    ' The input's folder is passed as the base URI that Saxon uses for resolving
                    ' relative references met during the transform.
                    transformer.SetInputStream(xmlFSEBookFile, New Uri(xmlInfoEBookFile.DirectoryName))
                    transformer.Run(htmlSerializer)

                End Using
            Catch ex As Exception
                ' Closing before rethrowing releases the partially written HTML file, so a later
                ' attempt can recreate it.
                htmlSerializer.Close()
                xmlSwHtmlFile.Close()
                Throw ex
            End Try

            htmlSerializer.Close()
            xmlSwHtmlFile.Close()

            ' The absolute Uri only serves to obtain the local path that the rewritten HTML is
            ' saved to, over the Saxon output.
            Dim outputHtmlFileUri As Uri = New Uri(xmlInfoHtmlFile.FullName, UriKind.Absolute)
            Dim htmlDoc As HtmlAgilityPack.HtmlDocument
            htmlDoc = New HtmlAgilityPack.HtmlDocument()
            htmlDoc.Load(htmlFileName)

            ' Only img elements that carry a src attribute are rewritten; everything else is saved
            ' as HtmlAgilityPack parsed it.
            Dim imgTagControl As IEnumerable = htmlDoc.DocumentNode.Descendants("img")
            Dim node As HtmlNode
            For Each node In imgTagControl
                If Not IsNothing(node.Attributes("src")) Then
                    node.Attributes("src").Value = ReConvertToBase64(node.Attributes("src").Value.Trim())
                End If
            Next node

            htmlDoc.Save(outputHtmlFileUri.LocalPath)
            Return xmlInfoHtmlFile.FullName

        Catch ex As Exception
            Throw New Link.Genel.eDefter.Utils.DefterException(19, "Saxon XSLT dönüştürülmesinde hata oluştu!" + vbCrLf + "Hata Detayı:" + ex.ToString())
        End Try
    End Function

    Private Function ReConvertToBase64(ByVal src As String) As String

        Dim old_exception As Exception
        Dim xmStream As New System.IO.MemoryStream

        If Not src.Contains(";base64,") Then Return src

        ' Example: "data:image/jpeg;base64,XYZ" splits into "data:image/jpeg" and "XYZ"; the JPEG
        ' bytes are decoded and the result is a "data:image/png;base64," URI, so the original
        ' image type is replaced by PNG.
        Dim destrings() As String = src.Split(New String() {";base64,"}, StringSplitOptions.None)

        Try
            If destrings.Length < 2 Then
                Return src
            ElseIf String.Compare(destrings(0), "data:image/Bmp", True) = 0 Then
                Return destrings(0) & ";base64," & destrings(1).Trim
            ElseIf String.Compare(destrings(1), "@companylogocontent@", True) = 0 Then
                Return ""
            Else
                Dim bArr() As Byte = Convert.FromBase64String(destrings(1).Trim)
                xmStream = New System.IO.MemoryStream(bArr, 0, bArr.Length)
                xmStream.Write(bArr, 0, bArr.Length)
                ' Write leaves the position at the end of the stream, so it is reset to make
                ' Image.FromStream start at the first byte.
                xmStream.Position = 0
                Dim img As System.Drawing.Image = System.Drawing.Image.FromStream(xmStream, True)
                ' A fresh, growable stream receives the PNG bytes; its contents become the new
                ' payload returned after the Try.
                xmStream = New System.IO.MemoryStream
                img.Save(xmStream, System.Drawing.Imaging.ImageFormat.Png)
            End If
        Catch ex As Exception
            old_exception = ex
            Return destrings(0) & ";base64," & destrings(1).Trim
        End Try

        Return "data:image/png;base64," & Convert.ToBase64String(xmStream.ToArray)

    End Function

    ''' <summary>
    ''' Renders a ledger file as HTML in a viewer form. The stylesheet is chosen from the file name
    ''' by GetXsltFileName; a .zip argument, or a missing XML whose same-named zip lies beside it,
    ''' is first extracted to the temp folder. The output is written to
    ''' &lt;temp&gt;\&lt;name&gt;.html, replacing any earlier render, and errors raised inside the
    ''' transform or form setup are shown in a message box rather than thrown.
    ''' </summary>
    Public Sub ShowXslt(toolKey As String, parent As Form)
        'Belirtilen dosyayı göster

        Dim xsltFile As String
        Dim htmlFileName As String
        Dim defteradi As String
        Dim ext As String
        Dim frm As frmDefterViewer

        If String.IsNullOrEmpty(toolKey) Then Exit Sub

        defteradi = IO.Path.GetFileNameWithoutExtension(toolKey)
        ext = IO.Path.GetExtension(toolKey)

        ' An unrecognised name yields an empty path, which the File.Exists check below then
        ' reports as a missing view file.
        xsltFile = GetXsltFileName(defteradi)
        htmlFileName = IO.Path.Combine(CommonDefinitions.TempPath, defteradi & ".html")

        ' Extracting first means the later existence check tests the extracted temp XML, not the
        ' archive the caller passed.
        If String.Compare(ext, ".zip", True) = 0 Then
            'dosyayı açık tutmasını engelleme
            Generics.UnCompressFile(toolKey, CommonDefinitions.TempPath, True)
            toolKey = IO.Path.Combine(CommonDefinitions.TempPath, defteradi & ".xml")
        End If

        If IO.File.Exists(xsltFile) = False Then
            LinkMessageBox.Show("Dosya görüntülenemiyor! '" & xsltFile & "' görüntüleme dosyası bulunamadı, lütfen dosya yolunun doğruluğunu kontrol edin!")
            Exit Sub
        End If
        ' Also reached after a zip argument was extracted; if that archive held no XML of the same
        ' base name, the sibling-zip fallback below searches the temp folder.
        If IO.File.Exists(toolKey) Then
            'dosya var bir şey yapmaya gerek yok
        Else
            Dim zipFilePath As String = IO.Path.Combine(IO.Path.GetDirectoryName(toolKey), defteradi & ".zip")
            If IO.File.Exists(zipFilePath) Then
                ext = ".zip"
                Generics.UnCompressFile(zipFilePath, CommonDefinitions.TempPath, True)
                toolKey = IO.Path.Combine(CommonDefinitions.TempPath, defteradi & ".xml")
            Else
                LinkMessageBox.Show("Dosya görüntülenemiyor! Görüntülenecek '" & toolKey & "' dosyası bulunamadı, lütfen dosya yolunun doğruluğunu kontrol edin!")
                Exit Sub
            End If
        End If

        Try

            ' Removes the previous render so the transform writes the file from scratch.
            If IO.File.Exists(htmlFileName) Then IO.File.Delete(htmlFileName)

            Try
                Dim transform As New Xsl.XslCompiledTransform
                ' TrustedXslt enables the document() function and embedded script blocks; passing
                ' Nothing as the resolver means external resources such as imports are not
                ' resolved while the stylesheet loads.
                transform.Load(xsltFile, XsltSettings.TrustedXslt, Nothing)
                transform.Transform(toolKey, htmlFileName)
            Catch ex As Exception
                ' Any failure of the framework engine triggers the Saxon retry; if Saxon fails
                ' too, both error texts are combined into one DefterException, which the outer
                ' Catch shows to the user.
                Try
                    'saxon ile tekrar dene.
                    htmlFileName = ConvertInvoice2HtmlWithSaxon(toolKey, htmlFileName, xsltFile)

                Catch ex1 As Exception

                    Throw New Link.Genel.eDefter.Utils.DefterException(19, "XSLT dönüştürülmesinde hata oluştu!" + vbCrLf + vbCrLf + "Hata Detayı:" + ex.ToString() & vbCrLf + vbCrLf + "Saxon Hata Detayı:" + ex1.ToString())
                End Try
            End Try

            frm = New frmDefterViewer()

            ' The viewer's browser control loads the HTML straight from the temp file, and the
            ' form title shows that path.
            frm.wbDefterViewer.Url = New Uri(htmlFileName)
            frm.Text = htmlFileName
            frm.FormBorderStyle = FormBorderStyle.Sizable
            frm.MdiParent = parent
            frm.Show()

        Catch ex As Exception

            LinkMessageBox.Show("Dosya görüntülenemiyor! Hata:" & vbNewLine & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Downloads a ledger file from the service configured under SIN section EDefterServices and
    ''' returns the local temp path of its XML, or an empty string after showing a message. The user
    ''' is authenticated with the current principal's name and Generics.CryptedPassword before the
    ''' zipped counterpart of the requested name is fetched. Once created, the client is closed on
    ''' every exit path.
    ''' </summary>
    Public Function XMLFileNameFromServer(ByVal fileNameFromServer As String) As String

        Dim eBookServiceClient As UI.eBookService.DefterSoapClient = Nothing
        Dim authenticated As Boolean
        Dim tmpFileName As String
        Dim tmpPath As String
        Dim binding As System.ServiceModel.BasicHttpBinding
        Dim binaryContent As Byte()
        Dim objUrl As Object

        Dim dal As New Common.Data.DAL(Common.Data.ConnectionTypes.Defter, False, False, False)
        ' Entry '0' of the section holds this download service URL; SavePIN2Services reads the
        ' other entries of the same section.
        objUrl = dal.ExecuteScalar("SELECT SValue FROM SIN WHERE SSection='EDefterServices' AND SEntry='0'")
        If objUrl Is Nothing Then
            LinkMessageBox.Show("e-Defter servis tanımlamaları yapılmamış, işleme devam edilemiyor!", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty
        End If

        binding = New System.ServiceModel.BasicHttpBinding()
        Dim address As New System.ServiceModel.EndpointAddress(objUrl.ToString)

        ' Ten-minute send and receive timeouts and a maximum message size of Int32.MaxValue let a
        ' large zipped ledger arrive in one SOAP response.
        binding.ReceiveTimeout = New System.TimeSpan(0, 10, 0)
        binding.SendTimeout = New System.TimeSpan(0, 10, 0)
        binding.MaxReceivedMessageSize = Int32.MaxValue
        binding.BypassProxyOnLocal = True

        eBookServiceClient = New UI.eBookService.DefterSoapClient(binding, address)

        authenticated = False
        Try
            ' A thrown call is reported as a connection failure to the URL, whereas a False reply
            ' is reported as failed user validation.
            authenticated = eBookServiceClient.AuthenticateUser(Common.Security.Generics.Principal.Identity.Name, Generics.CryptedPassword)
        Catch ex1 As Exception
            LinkMessageBox.Show("""" & objUrl.ToString & """ webservisine bağlantı kurulamadı, işleme devam edilemiyor!", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            eBookServiceClient.Close()
            eBookServiceClient = Nothing
            Return String.Empty
        End Try

        If authenticated = False Then
            LinkMessageBox.Show("Kullanıcı doğrulaması yapılamadı, işleme devam edilemiyor!", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            eBookServiceClient.Close()
            eBookServiceClient = Nothing
            Return String.Empty
        End If

        ' Only the name part of fileNameFromServer is kept, so the server's folders are dropped
        ' and the file lands directly in the temp folder; the returned path is valid when the
        ' archive's entry has that same name.
        tmpFileName = IO.Path.Combine(CommonDefinitions.TempPath, IO.Path.GetFileName(fileNameFromServer))
        tmpPath = IO.Path.GetDirectoryName(tmpFileName)
        Try
            ' The request names the zip counterpart: every ".xml" in the name becomes ".zip", so
            ' "X.xml" is asked for as "X.zip".
            binaryContent = eBookServiceClient.GetFileFromServer(fileNameFromServer.Replace(".xml", ".zip"))
        Finally
            eBookServiceClient.Close()
            eBookServiceClient = Nothing
        End Try

        If IsNothing(binaryContent) = False Then
            Using ms As New MemoryStream(binaryContent)
                ' The archive is read from memory; FlattenFoldersOnExtract drops any folder paths
                ' stored inside it, so the entry is written directly into tmpPath.
                Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(ms)
                    zip.FlattenFoldersOnExtract = True  'We want everything into one folder
                    Using memstream As New MemoryStream()
                        ' Only the first entry is extracted, overwriting an older temp copy
                        ' silently; the archive is disposed and the loop left right after it.
                        For Each e As Ionic.Zip.ZipEntry In zip
                            Generics.ExtractWithEntryOverwritePrevention(tmpPath, e, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                            zip.Dispose()
                            Exit For
                        Next
                    End Using
                End Using
            End Using
            Return tmpFileName
        Else
            LinkMessageBox.Show("Sunucudan döküman alınamadı! '" & fileNameFromServer & "' dosyası, sunucu tarafından gönderilemedi!" & vbNewLine & "(Dosyanın ilgili klasörde olduğundan emin olunuz.)")
            Return String.Empty
        End If

    End Function

    ''' <summary>
    ''' Sends a PIN to each signing service listed under SIN section EDefterServices other than
    ''' entry '0'. For every non-blank URL it initialises the service, then the device, verifies the
    ''' PIN for the journal entity's XbrlIdentifier and, when bSavePin is set, stores the PIN in
    ''' encrypted form. The first failing step throws DefterException (code 14, or 20 for saving),
    ''' so the services after it are not reached.
    ''' </summary>
    Sub SavePIN2Services(ByVal pin As String, ByVal bSavePin As Boolean)
        'e-belge imza servisine pin gönderme

        Dim result As Boolean = False

        Dim dtServices As DataTable
        Dim rServices() As DataRow
        Dim errmsg As String
        Dim serviceUri As String = String.Empty
        Dim dal As New Common.Data.DAL(Common.Data.ConnectionTypes.Defter)

        dtServices = dal.ExecuteDataTable("SELECT SEntry, SValue FROM SIN WHERE SSection='EDefterServices'")
        ' Excludes entry '0', which is the download service URL used by XMLFileNameFromServer.
        rServices = dtServices.Select("SEntry>'0'")

        For Each r As DataRow In rServices
            If String.IsNullOrWhiteSpace(r.Item("SValue").ToString()) Then
                'alttaki adımları başka boş olmayan servis url'i varsa kontrol etmiş olsun
                Continue For
            End If

            serviceUri = r.Item("SValue").ToString()

            result = Signature.SignService.Initialize(serviceUri)
            If Not result Then
                Throw New Link.Genel.eDefter.Utils.DefterException(14, "'" & serviceUri & "' için imza sunucusuna bağlanılamadı!")
            End If

            result = Signature.SignService.InitializeDevice()
            If Not result Then
                Throw New Link.Genel.eDefter.Utils.DefterException(14, "'" & serviceUri & "' için cihaz başlatılamadı!")
            End If

            errmsg = ""
            ' errmsg is cleared before verification so each service starts with an empty message.
            result = Signature.SignService.VerifyPIN(JournalObject.Entity_Information.XbrlIdentifier, pin, errmsg)
            If Not result Then
                Throw New Link.Genel.eDefter.Utils.DefterException(14, "'" & serviceUri & "' için PIN doğrulanamadı!" & vbCrLf & errmsg)
            End If

            If bSavePin Then
                ' The PIN is passed encrypted with Tools.EncryptText here, whereas VerifyPIN above
                ' receives it as typed.
                result = Signature.SignService.SavePIN2Service(JournalObject.Entity_Information.XbrlIdentifier, Tools.EncryptText(pin).ToString(), errmsg)
                If Not result Then
                    Throw New Link.Genel.eDefter.Utils.DefterException(20, "'" & serviceUri & "' için PIN kaydedilemedi!" & vbCrLf & errmsg)
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Remembers or forgets a PIN in the executable's own configuration file under the appSettings
    ''' key "SCData" plus vkn: remember stores the encrypted PIN, adding the key or overwriting its
    ''' value; otherwise an existing key is removed. The file is saved in Full mode on every call,
    ''' even when nothing changed.
    ''' </summary>
    Public Sub SavePIN(vkn As String, pin As String, remember As Boolean)

        'PIN LOCAL KAYITLARI
        Dim configuration As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenExeConfiguration(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe")
        Dim res As System.Configuration.KeyValueConfigurationElement
        Dim encp As String


        ' Example: vkn "123" uses the key "SCData123"; the same key is read to decide between
        ' adding and updating.
        res = configuration.AppSettings.Settings("SCData" & vkn)
        If remember Then
            encp = Tools.EncryptText(pin).ToString
            If res Is Nothing Then
                configuration.AppSettings.Settings.Add("SCData" & vkn, encp)
            Else
                configuration.AppSettings.Settings("SCData" & vkn).Value = encp
            End If
        Else
            If res IsNot Nothing Then
                configuration.AppSettings.Settings.Remove("SCData" & vkn)
            End If
        End If
        configuration.Save(System.Configuration.ConfigurationSaveMode.Full)

    End Sub

    ''' <summary>
    ''' Checks a PIN against the key or smart card for vkn through the signature library. Any
    ''' exception from the manager lookup or the check is shown to the user and returned as False,
    ''' so a wrong PIN and a device error look alike to the caller.
    ''' </summary>
    Public Function VerifyPIN(vkn As String, pin As String) As Boolean
        Dim m As Link.Genel.Signature.KeyOrSmartCardSignManager

        ' loadLicense runs outside the Try, so a failure there propagates to the caller instead of
        ' being shown here.
        Signature.SignatureHelper.loadLicense()

        Try
            m = Link.Genel.Signature.SignatureHelper.getKeyOrSmartCardSignManager(vkn)
            Return m.verifyPin(pin)

        Catch ex As Exception

            LinkMessageBox.Show("PIN doğrulaması yapılamadı. Hata: " & ex.ToString(), "Akıllı Kart", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Copies smart-card settings from the first SIN row of section CardType into SignatureHelper:
    ''' SEntry is cast to the KeyCardType enum and SValue becomes the card library name. Without
    ''' rows the current settings stay as they are; a bad value is logged and shown rather than
    ''' thrown.
    ''' </summary>
    Public Sub LoadCardType()
        Dim dal As Common.Data.DAL
        Dim dt As DataTable
        Dim dr As DataRow

        Try
            dal = New Common.Data.DAL(Common.Data.ConnectionTypes.Defter, False, False, False)
            dt = dal.ExecuteDataTable("SELECT SEntry, SValue FROM SIN WHERE SSection='CardType'")

            ' Extra rows beyond the first are ignored, so only one card type can be configured.
            If dt.Rows.Count = 0 Then Exit Sub

            dr = dt.Rows(0)

            Signature.SignatureHelper.CardType = CType(dr("SEntry"), Signature.KeyOrSmartCardSignManager.KeyCardType)
            Signature.SignatureHelper.CardLibrary = dr("SValue").ToString

            dr = Nothing
            Generics.Logger.Debug("Card Type settings loaded... " & "Card Type=" & Signature.SignatureHelper.CardType.ToString & ", libraryName=" & Signature.SignatureHelper.CardLibrary)

        Catch ex As Exception

            Generics.Logger.Debug("Card Type settings could not loaded... " & ex.ToString())
            LinkMessageBox.Show("Akıllı Kart seçenekleri yüklenirken hata oluştu. Hata: " & ex.Message, "Akıllı Kart", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Picks the stylesheet from the hyphen-separated parts of a base file name. The type code is
    ''' part 2, or part 3 when the first part is GIB in any case: "VKN-period-Y-1" gives
    ''' yevmiye.xslt, "GIB-VKN-period-YB-1" gives berat.xslt, K gives kebir.xslt, KB also berat.xslt
    ''' and DR defterraporu.xslt. Fewer than four parts, such as "VKN-period-Y", or an unknown code
    ''' returns an empty string.
    ''' </summary>
    Private Function GetXsltFileName(xmlFileName As String) As String
        'xmlFileName değişkeni 'VKN-201301-Y-1'  şeklinde olacak
        'bu yapıya bakarak hangi xsltyi döndürmemiz gerektiğini döndürüyoruz.

        Dim xsltFileName As String
        Dim fileNameParts() As String
        Dim startIndex As Integer

        xsltFileName = String.Empty

        'Gelen dosya isminde beklenen yazılmışsa gösterebiliriz.
        'VKN-201301-Y-1.zip
        'VKN-201301-Y.zip
        fileNameParts = Split(xmlFileName, "-")

        If fileNameParts.Length < 4 Then Return xsltFileName

        ' The GIB prefix adds one leading part, so the type code moves one position to the right.
        If String.Compare(fileNameParts(0), "GIB", True) = 0 Then
            startIndex = 3
        Else
            startIndex = 2
        End If

        If fileNameParts.Length < 4 Then Throw New Exception("Görüntülenmek istenen dosya ismi geçerli bir e-Defter ya da berat dosyası değil!")

        Select Case fileNameParts(startIndex)
            Case "Y"
                xsltFileName = IO.Path.Combine(Generics.XsltPath, "yevmiye.xslt")
            Case "K"
                xsltFileName = IO.Path.Combine(Generics.XsltPath, "kebir.xslt")
            Case "YB", "KB"
                xsltFileName = IO.Path.Combine(Generics.XsltPath, "berat.xslt")
            Case "DR"
                xsltFileName = IO.Path.Combine(Generics.XsltPath, "defterraporu.xslt")
        End Select

        Return xsltFileName

    End Function

    ''' <summary>
    ''' Loads a saved grid layout from the application path when the file exists, then always forces
    ''' fixed-header buttons, so that setting wins over whatever the file holds. The path is built
    ''' by plain concatenation, so either SysPath("AppPath") ends with a separator or layoutFile
    ''' starts with one.
    ''' </summary>
    Public Sub LoadListeGridLayout(grdListe As LinkGrid, layoutFile As String)
        If IO.File.Exists(Common.Utils.Generics.SysPath("AppPath") & layoutFile) Then
            grdListe.DisplayLayout.LoadFromXml(Common.Utils.Generics.SysPath("AppPath") & layoutFile) 'Bir kere yüklenir yeterli
        End If
        grdListe.DisplayLayout.Override.FixedHeaderIndicator = FixedHeaderIndicator.Button
    End Sub

    ''' <summary>
    ''' Collects journal rows for parallel month and year lists into one table, in batches. dtSel
    ''' restricts work to its own month and to files whose date and line ranges contain dtSel and
    ''' lnSel, stopping at the first file that yields rows. lastFile is both input and output: files
    ''' up to and including it are skipped, and it is set to the file after which more than 100000
    ''' rows were gathered, or to empty after the final file, so repeated calls walk the whole set.
    ''' </summary>
    Public Function GetDataTable(rootPath As String, arrMonths As ArrayList, arrYears As ArrayList, subeStr As String, Optional ByRef lastFile As String = "", Optional _strFilter As String = "", Optional dtSel As String = "", Optional lnSel As String = "0") As DataTable

        Dim dtList As DataTable = New DataTable
        Dim fileList As List(Of String)
        Dim zipFiles() As String
        Dim xmlFiles() As String
        Dim filePattern As String
        Dim strSearch As String
        Dim lRead As Boolean
        Dim dt1 As Date
        Dim tmppath As String
        Dim rootPathFullName As DirectoryInfo
        Dim tmpFolder As DirectoryInfo
        Dim file As String
        Dim i As Integer
        Dim tmpDefter As Defter
        Dim tmpXdoc As XmlDocument
        Dim startLine As Long = 0
        Dim endLine As Long = 0
        Dim firstLnNo As String = "0"
        Dim lastLnNo As String = "0"
        Dim lOK As Boolean
        Dim tmpDate As Long

        Dim rootPathh As String = String.Empty
        ' When dtSel is not a date, dt1 keeps the default Date, whose ToOADate is 0, so tmpDate
        ' stays 0 below and all date and line filtering is off; for a date, tmpDate holds its
        ' whole OLE Automation day number.
        dt1 = IIf(IsDate(dtSel), dtSel, Nothing)
        Dim r As DataRowView
        Dim row As DataRow
        rootPathFullName = New DirectoryInfo(rootPath)
        rootPathh = rootPath

        _allFiles = New List(Of String)
        fileList = New List(Of String)
        'önce temp'e dosyaları al. Ondan sonra ilgili zipdeki dosyalar extract edilecek.
        tmppath = IO.Path.Combine(rootPathh, "TumDosyalar")
        If Directory.Exists(tmppath) Then
            Directory.Delete(tmppath, True)
        End If
        Directory.CreateDirectory(tmppath)

        For i = 0 To arrMonths.Count - 1


            If Not String.IsNullOrEmpty(dtSel) Then
                ' With a selected date, only the pair matching its month and year is scanned;
                ' every other pair is skipped.
                If arrMonths(i) <> dt1.Month Or arrYears(i) <> dt1.Year Then
                    Continue For
                End If
            End If

            ' The month is zero-padded to two digits, so month 3 contributes "03" right after the
            ' four-digit year, giving a mask like "*-<year>03-Y-"; a wildcard, subeStr and the
            ' extension follow.
            filePattern = "*-" & arrYears(i).ToString() & IIf(Len(arrMonths(i).ToString()) = 1, "0" & arrMonths(i).ToString(), arrMonths(i).ToString()).ToString() & "-Y-"

            strSearch = filePattern & "*" & subeStr & ".zip"
            zipFiles = Directory.GetFiles(rootPathh, strSearch, SearchOption.AllDirectories)
            For Each z As String In zipFiles
                Dim zipfile As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(z)
                Dim ziplastdir As String = IO.Path.GetDirectoryName(z)
                Try
                    For Each entry As Ionic.Zip.ZipEntry In zipfile
                        Generics.ExtractWithEntryOverwritePrevention(tmppath, entry, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                        Generics.ExtractWithEntryOverwritePrevention(ziplastdir, entry, Ionic.Zip.ExtractExistingFileAction.DoNotOverwrite)
                    Next
                Finally
                    zipfile.Dispose()
                End Try
                zipfile = Nothing
            Next

            strSearch = filePattern & "*" & subeStr & ".xml"
            xmlFiles = Directory.GetFiles(rootPathh, strSearch, SearchOption.AllDirectories)
            For Each X As String In xmlFiles
                Dim fi As FileInfo = New FileInfo(X)
                Dim fidr As DirectoryInfo = fi.Directory
                Dim k As Integer = 1
                ' Climbs three parent levels from the file's folder, and the file is kept only if
                ' that level is the root, meaning it sits exactly three folders deep, as in
                ' root\a\b\c\file.xml. Copies in TumDosyalar, directly below the root, are thereby
                ' left out.
                Do
                    fidr = fidr.Parent
                    If IsNothing(fidr) Then Exit Do
                    k += 1
                Loop While k <= 3
                If IsNothing(fidr) Then Continue For
                If fidr.FullName = rootPathFullName.FullName Then
                    ' Duplicates are detected by file name alone, so the first path found for a
                    ' name wins and later copies in other folders are ignored.
                    If Not fileList.Contains(IO.Path.GetFileName(X)) Then
                        _allFiles.Add(X)
                        fileList.Add(IO.Path.GetFileName(X))
                    End If
                End If
            Next
        Next

        tmpXdoc = New XmlDocument()

        ' Processing order is file creation time, oldest first; lastFile paging depends on this
        ' order being the same on the next call.
        _allFiles.Sort(Function(elementA As String, elementB As String) New FileInfo(elementA).CreationTime.CompareTo(New FileInfo(elementB).CreationTime))


        lRead = True
        If Not String.IsNullOrEmpty(lastFile) Then lRead = False

        tmpDate = 0
        startLine = 0
        endLine = 0
        lastLnNo = "0"
        firstLnNo = "0"
        tmpDate = 0

        If Not IsNothing(dt1) Then
            tmpDate = dt1.ToOADate()
        End If

        For Each file In _allFiles

            ' While resuming, every file up to and including lastFile is skipped; if lastFile is
            ' no longer in the list, nothing at all is read.
            If Not lRead Then 'lastFile'dan sonraki dosyalardan itibaren oku
                If file = lastFile Then lRead = True
                Continue For
            End If

            tmpXdoc = Generics.XEEInjectionPrevention(file, False)

            If Not IsNothing(dt1) And tmpDate > 0 Then
                startLine = 0
                endLine = 0
                lastLnNo = "0"
                firstLnNo = "0"

                ' GetFirstAndLastInfo fills the file's start and end values, compared with tmpDate
                ' as day numbers, and its first and last line numbers; a zero value disables that
                ' bound. Example: line numbers 1 to 500 with lnSel 620 skip the file, since 620
                ' exceeds 500.
                JournalObject.GetFirstAndLastInfo(tmpXdoc, startLine, endLine, firstLnNo, lastLnNo)

                If startLine > 0 Then If tmpDate < startLine Then Continue For
                If endLine > 0 Then If tmpDate > endLine Then Continue For

                If IsNumeric(firstLnNo) And IsNumeric(lastLnNo) And IsNumeric(lnSel) Then
                    If CDec(firstLnNo) > 0 Then
                        If CDec(lnSel) < CDec(firstLnNo) Then Continue For
                    End If
                    If CDec(lastLnNo) > 0 Then
                        If CDec(lnSel) > CDec(lastLnNo) Then Continue For
                    End If
                End If
            End If

            JournalObject.DeSerialize(tmpXdoc)

            ' The result takes the second table's schema on first use, minus constraints, so rows
            ' from several files can sit together even if they repeat key values.
            If dtList.Rows.Count <= 0 Then 'kolonlar yoksa oluştur.
                dtList = JournalObject.DataSource.Tables(1).Clone
                dtList.Constraints.Clear()
            End If
            ' _strFilter must be a DataView RowFilter expression; only rows passing it are copied
            ' into the result.
            If Not String.IsNullOrEmpty(_strFilter) Then JournalObject.DataSource.Tables(1).DefaultView.RowFilter = _strFilter

            For Each r In JournalObject.DataSource.Tables(1).DefaultView
                row = dtList.NewRow
                row.ItemArray = r.Row.ItemArray
                dtList.Rows.Add(row)
            Next

            ' In date mode the first file that yields any row ends the scan, and lastFile keeps
            ' the value it was passed.
            If Not IsNothing(dt1) And tmpDate > 0 And dtList.Rows.Count > 0 Then Exit For

            ' Matching the last list entry marks the end of the set; the 100000-row limit is
            ' checked only between files, so a batch can exceed it by one file's rows.
            If file = _allFiles(_allFiles.Count - 1) Then
                lastFile = ""
            Else
                If dtList.Rows.Count > 100000 Then
                    lastFile = file
                    Exit For
                End If
            End If
        Next
        Return dtList
    End Function

    ''' <summary>
    ''' Gathers one account's rows across the requested months. The mask starts with JournalObject's
    ''' entity XbrlIdentifier and, when subeStr is set, ends with "-" plus subeStr. Files whose own
    ''' folder is named "iptal edilen-silinenler", "Silinen" or "tmp", compared case-insensitively,
    ''' are excluded. Each file is deserialised with DeSerializeForOneAccount and the rows of its
    ''' first table (index 0) are appended in file-name order, with no paging.
    ''' </summary>
    Public Function GetDataTableForAcc(rootPath As String, arrMonths As ArrayList, arrYears As ArrayList, subeStr As String, strAcc As String, strType As String, Optional _strFilter As String = "") As DataTable

        Dim dtList As New DataTable
        Dim fileList As List(Of String)
        Dim zipFiles() As String
        Dim xmlFiles() As String
        Dim tmppath As String
        Dim rootPathh As String = String.Empty
        Dim rootPathFullName As DirectoryInfo
        Dim strfileType As String
        rootPathFullName = New DirectoryInfo(rootPath)
        rootPathh = rootPath

        _allFiles = New List(Of String)
        fileList = New List(Of String)

        tmppath = IO.Path.Combine(rootPathh, "TumDosyalar")
        If Directory.Exists(tmppath) Then
            Directory.Delete(tmppath, True)
        End If
        Directory.CreateDirectory(tmppath)

        For i As Integer = 0 To arrMonths.Count - 1

            ' Example: identifier "ID" and month 7 give "ID-<year>07-Y-", followed by a wildcard
            ' and the optional "-" plus subeStr suffix.
            strfileType = JournalObject.Entity_Information.XbrlIdentifier & "-" & arrYears(i).ToString() & IIf(Len(arrMonths(i).ToString()) = 1, "0" & arrMonths(i).ToString(), arrMonths(i).ToString()).ToString() & "-Y-"

            ' Only the file's immediate folder name is tested; excluded names higher up the path
            ' do not filter anything.
            zipFiles = (From fileName As String In Directory.GetFiles(rootPathh, strfileType & "*" & IIf(String.IsNullOrEmpty(subeStr), String.Empty, "-" & subeStr) & ".zip", SearchOption.AllDirectories)
                        Let directoryName = New DirectoryInfo(Path.GetDirectoryName(fileName))
                        Where Not (String.Compare(directoryName.Name, "iptal edilen-silinenler", StringComparison.InvariantCultureIgnoreCase) = 0 OrElse String.Compare(directoryName.Name, "Silinen", StringComparison.InvariantCultureIgnoreCase) = 0 OrElse String.Compare(directoryName.Name, "tmp", StringComparison.InvariantCultureIgnoreCase) = 0)
                        Select fileName).ToArray()

            For Each z As String In zipFiles
                Dim zipfile As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(z)
                Dim ziplastdir As String = IO.Path.GetDirectoryName(z)

                For Each entry As Ionic.Zip.ZipEntry In zipfile
                    Generics.ExtractWithEntryOverwritePrevention(tmppath, entry, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                    Generics.ExtractWithEntryOverwritePrevention(ziplastdir, entry, Ionic.Zip.ExtractExistingFileAction.DoNotOverwrite)
                Next
                zipfile.Dispose()
                zipfile = Nothing

            Next

            xmlFiles = (From fileName As String In Directory.GetFiles(rootPathh, strfileType & "*" & IIf(String.IsNullOrEmpty(subeStr), String.Empty, "-" & subeStr) & ".xml", SearchOption.AllDirectories)
                        Let directoryName = New DirectoryInfo(Path.GetDirectoryName(fileName))
                        Where Not (String.Compare(directoryName.Name, "iptal edilen-silinenler", StringComparison.InvariantCultureIgnoreCase) = 0 OrElse String.Compare(directoryName.Name, "Silinen", StringComparison.InvariantCultureIgnoreCase) = 0 OrElse String.Compare(directoryName.Name, "tmp", StringComparison.InvariantCultureIgnoreCase) = 0)
                        Select fileName).ToArray()

            For Each X As String In xmlFiles
                Dim fi As FileInfo = New FileInfo(X)
                Dim fidr As DirectoryInfo = fi.Directory
                Dim k As Integer = 1
                Do
                    fidr = fidr.Parent
                    If IsNothing(fidr) Then Exit Do
                    k += 1
                Loop While k <= 3
                If IsNothing(fidr) Then Continue For
                If fidr.FullName = rootPathFullName.FullName Then
                    If Not fileList.Contains(IO.Path.GetFileName(X)) Then
                        _allFiles.Add(X)
                        fileList.Add(IO.Path.GetFileName(X))
                    End If
                End If

            Next
        Next

        Dim tmpXdoc As XmlDocument = New XmlDocument()

        ' Sorted by file name rather than by creation time as in GetDataTable, so the period text
        ' inside the name sets the order.
        _allFiles.Sort(Function(elementA As String, elementB As String) New FileInfo(elementA).Name.CompareTo(New FileInfo(elementB).Name))

        For Each file In _allFiles

            If String.IsNullOrEmpty(file) Then Continue For
            tmpXdoc = Generics.XEEInjectionPrevention(file, False)

            JournalObject.DeSerializeForOneAccount(tmpXdoc, strAcc)

            ' The schema comes from the first file that produced tables; if none does, an empty
            ' table without columns is returned.
            If dtList.Rows.Count <= 0 And JournalObject.DataSource.Tables.Count > 0 Then 'kolonlar yoksa oluştur.
                dtList = JournalObject.DataSource.Tables(0).Clone
                dtList.Constraints.Clear()
            End If

            For Each r As DataRowView In JournalObject.DataSource.Tables(0).DefaultView
                Dim row As DataRow
                row = dtList.NewRow
                row.ItemArray = r.Row.ItemArray
                dtList.Rows.Add(row)
            Next

        Next

        Return dtList

    End Function

    ''' <summary>
    ''' Builds an account summary table named Accounts (ID, description, debit, credit and the two
    ''' balances) and lets JournalObject.DeSerializeAcc fill it from each matching file, oldest
    ''' creation time first. The date, line and h1/h2 bounds and the ByRef dtSub are passed on to
    ''' DeSerializeAcc. Unlike the other loaders, no folder-depth or excluded-folder filter applies,
    ''' and subeStr is appended without a hyphen.
    ''' </summary>
    Public Function GetAccountDataTable(rootPath As String, arrMonths As ArrayList, arrYears As ArrayList, subeStr As String, Optional ByRef dtSub As DataTable = Nothing, _
                                        Optional dt1 As Long = 0, Optional dt2 As Long = 0, Optional l1 As Long = 0, Optional l2 As Long = 0, Optional h1 As String = "", Optional h2 As String = "") As DataTable


        Dim dtList As New DataTable
        Dim fileList As List(Of String)
        Dim zipFiles() As String
        Dim xmlFiles() As String
        Dim tmppath As String
        Dim filePattern As String
        Dim rootPathh As String = String.Empty

        rootPathh = rootPath

        _allFiles = New List(Of String)
        fileList = New List(Of String)

        tmppath = IO.Path.Combine(rootPathh, "TumDosyalar")
        If Directory.Exists(tmppath) Then
            Directory.Delete(tmppath, True)
        End If
        Directory.CreateDirectory(tmppath)

        For i As Integer = 0 To arrMonths.Count - 1

            filePattern = JournalObject.Entity_Information.XbrlIdentifier & "-" & arrYears(i).ToString() & IIf(Len(arrMonths(i).ToString()) = 1, "0" & arrMonths(i).ToString(), arrMonths(i).ToString()).ToString() & "-Y-"

            zipFiles = Directory.GetFiles(rootPathh, filePattern & "*" & subeStr & ".zip", SearchOption.AllDirectories)


            For Each z As String In zipFiles
                Dim zipfile As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(z)
                Dim ziplastdir As String = IO.Path.GetDirectoryName(z)

                For Each entry As Ionic.Zip.ZipEntry In zipfile
                    Generics.ExtractWithEntryOverwritePrevention(tmppath, entry, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                    Generics.ExtractWithEntryOverwritePrevention(ziplastdir, entry, Ionic.Zip.ExtractExistingFileAction.DoNotOverwrite)
                Next
                zipfile.Dispose()
                zipfile = Nothing

            Next

            xmlFiles = Directory.GetFiles(rootPathh, filePattern & "*" & subeStr & ".xml", SearchOption.AllDirectories)

            For Each X As String In xmlFiles
                If Not fileList.Contains(IO.Path.GetFileName(X)) Then
                    _allFiles.Add(X)
                    fileList.Add(IO.Path.GetFileName(X))
                End If
            Next
        Next

        Dim tmpXdoc As XmlDocument = New XmlDocument()

        _allFiles.Sort(Function(elementA As String, elementB As String) New FileInfo(elementA).CreationTime.CompareTo(New FileInfo(elementB).CreationTime))

        Dim dt As New DataTable("Accounts")
        dt.Columns.Add("accountID", System.Type.GetType("System.String"))
        dt.Columns.Add("accountDescription", System.Type.GetType("System.String"))
        dt.Columns.Add("Debit", System.Type.GetType("System.Decimal"))
        dt.Columns.Add("Credit", System.Type.GetType("System.Decimal"))
        dt.Columns.Add("DebitBalance", System.Type.GetType("System.Decimal"))
        dt.Columns.Add("CreditBalance", System.Type.GetType("System.Decimal"))

        For Each file In _allFiles
            tmpXdoc = Generics.XEEInjectionPrevention(file, False)

            JournalObject.DeSerializeAcc(tmpXdoc, dt, dtSub, dt1, dt2, l1, l2, h1, h2)

        Next

        Return dt

    End Function

    ''' <summary>
    ''' For each requested month it lists the matching XML and zip files, excluding the same three
    ''' folder names as GetDataTableForAcc, keeps names whose fileLineNumber lies between startNum
    ''' and endNum when both are non-negative, then asks
    ''' JournalObject.FillBalanceTableFromJournalPeriod to process that year and month. A False
    ''' result throws with the period in its message, and each exception is rethrown as a plain
    ''' Exception carrying only the message text.
    ''' </summary>
    Public Sub FillBalanceTable(rootPath As String, arrMonths As ArrayList, arrYears As ArrayList, subeStr As String, date1 As Date, date2 As Date, Optional startNum As Long = -1, Optional endNum As Long = -1, Optional dt1 As Long = 0, Optional dt2 As Long = 0, Optional l1 As Long = 0, Optional l2 As Long = 0, Optional h1 As String = "", Optional h2 As String = "")

        Dim dtList As New DataTable
        Dim fileList As List(Of String)
        Dim zipFiles() As String
        Dim xmlFiles() As String
        Dim filePattern As String
        Dim rootPathh As String = String.Empty
        Dim fileLineNumber As Long
        Dim dal As Common.Data.DAL
        Dim Ok As Boolean

        rootPathh = rootPath

        _allFiles = New List(Of String)
        fileList = New List(Of String)

        dal = New Common.Data.DAL(Common.Data.ConnectionTypes.Debug, False, False, False)
        dal.CommandTimeOut = 1800

        Try

            For i As Integer = 0 To arrMonths.Count - 1

                filePattern = JournalObject.Entity_Information.XbrlIdentifier & "-" & arrYears(i).ToString() & IIf(Len(arrMonths(i).ToString()) = 1, "0" & arrMonths(i).ToString(), arrMonths(i).ToString()).ToString() & "-Y-"

                zipFiles = (From fileName As String In Directory.GetFiles(rootPathh, filePattern & "*" & IIf(String.IsNullOrEmpty(subeStr), String.Empty, "-" & subeStr) & ".zip", SearchOption.AllDirectories)
                            Let directoryName = New DirectoryInfo(Path.GetDirectoryName(fileName))
                            Where Not (String.Compare(directoryName.Name, "iptal edilen-silinenler", StringComparison.InvariantCultureIgnoreCase) = 0 OrElse String.Compare(directoryName.Name, "Silinen", StringComparison.InvariantCultureIgnoreCase) = 0 OrElse String.Compare(directoryName.Name, "tmp", StringComparison.InvariantCultureIgnoreCase) = 0)
                            Select fileName).ToArray()

                xmlFiles = (From fileName As String In Directory.GetFiles(rootPathh, filePattern & "*" & IIf(String.IsNullOrEmpty(subeStr), String.Empty, "-" & subeStr) & ".xml", SearchOption.AllDirectories)
                            Let directoryName = New DirectoryInfo(Path.GetDirectoryName(fileName))
                            Where Not (String.Compare(directoryName.Name, "iptal edilen-silinenler", StringComparison.InvariantCultureIgnoreCase) = 0 OrElse String.Compare(directoryName.Name, "Silinen", StringComparison.InvariantCultureIgnoreCase) = 0 OrElse String.Compare(directoryName.Name, "tmp", StringComparison.InvariantCultureIgnoreCase) = 0)
                            Select fileName).ToArray()

                For Each X As String In xmlFiles
                    ' Duplicates are keyed by the name without extension, so an XML gathered here
                    ' keeps its same-named zip out of the next loop.
                    If Not fileList.Contains(Path.GetFileNameWithoutExtension(X)) Then
                        If startNum >= 0 AndAlso endNum >= 0 Then
                            ' fileLineNumber is read from the file name: five characters from
                            ' position 21 (1-based Mid), else four from the same position, else
                            ' -2, which fails any range whose startNum is zero or more.
                            If IsNumeric(Mid(System.IO.Path.GetFileName(X), 21, 5)) Then
                                fileLineNumber = CLng(Mid(System.IO.Path.GetFileName(X), 21, 5))
                            ElseIf IsNumeric(Mid(System.IO.Path.GetFileName(X), 21, 4)) Then
                                fileLineNumber = CLng(Mid(System.IO.Path.GetFileName(X), 21, 4))
                            Else
                                fileLineNumber = -2
                            End If
                            If fileLineNumber >= startNum AndAlso fileLineNumber <= endNum Then
                                _allFiles.Add(X)
                                fileList.Add(IO.Path.GetFileNameWithoutExtension(X))
                            End If
                        Else
                            _allFiles.Add(X)
                            fileList.Add(IO.Path.GetFileNameWithoutExtension(X))
                        End If
                    End If
                Next
                For Each X As String In zipFiles
                    If Not fileList.Contains(Path.GetFileNameWithoutExtension(X)) Then
                        If startNum >= 0 AndAlso endNum >= 0 Then
                            If IsNumeric(Mid(System.IO.Path.GetFileName(X), 21, 5)) Then
                                fileLineNumber = CLng(Mid(System.IO.Path.GetFileName(X), 21, 5))
                            ElseIf IsNumeric(Mid(System.IO.Path.GetFileName(X), 21, 4)) Then
                                fileLineNumber = CLng(Mid(System.IO.Path.GetFileName(X), 21, 4))
                            Else
                                fileLineNumber = -2
                            End If
                            If fileLineNumber >= startNum AndAlso fileLineNumber <= endNum Then
                                _allFiles.Add(X)
                                fileList.Add(Path.GetFileNameWithoutExtension(X))
                            End If
                        Else
                            _allFiles.Add(X)
                            fileList.Add(Path.GetFileNameWithoutExtension(X))
                        End If
                    End If
                Next

                Dim entryYY As Integer, entryMM As Integer

                entryYY = arrYears(i)
                entryMM = arrMonths(i)
                ' A False result aborts the remaining months through the exception below.
                Ok = JournalObject.FillBalanceTableFromJournalPeriod(entryYY, entryMM)

                If Not Ok Then Throw New Exception("[ " & arrYears(i).ToString() & " / " & arrMonths(i).ToString() & " ] Yevmiye Dönemi'ne ait Mizan Aktarım işlemi tamamlanamadı! Lütfen günlük kayıtlarını inceleyin.")
            Next

            _allFiles.Sort(Function(elementA As String, elementB As String) New FileInfo(elementA).Name.CompareTo(New FileInfo(elementB).Name))
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Turns journal rows into a two-table DataSet for a grouped grid: Month holds one summary row
    ''' per month and Trans every row, linked on MonthYear in the form "m / yyyy". orderedRows must
    ''' be sorted by PostingDate, because a new month row starts whenever the month number differs
    ''' from the previous row's, and the relation needs each MonthYear to appear once in Month.
    ''' </summary>
    Public Function LoadIslemler(orderedRows() As DataRow) As DataSet
        'gelen datatable ı bir dataset yapıyor.
        'MonthYear, documentNumber, documentDate kolonlarını ekleyerek.

        Dim dataSet1 As New DataSet()
        Dim monthDataTable As New DataTable("Month")
        Dim transDataTable As New DataTable("Trans")
        Dim drTrans As DataRow
        Dim drMonth As DataRow
        Dim parentColumns() As DataColumn
        Dim childColumns() As DataColumn
        Dim strMonth As String = ""
        Dim currentMonth As String
        Dim iYear As String = ""
        Dim currentYear As String = ""
        Dim lNewMonth As Boolean = False
        Dim balanceValue As Decimal = 0
        Dim totalValue As Decimal


        currentMonth = ""
        currentYear = ""
        lNewMonth = False
        balanceValue = 0

        monthDataTable.Columns.Add("MonthYear", System.Type.GetType("System.String"))
        monthDataTable.Columns.Add("postingDate", System.Type.GetType("System.String"))
        monthDataTable.Columns.Add("documentReference", System.Type.GetType("System.String"))
        monthDataTable.Columns.Add("lineNumberCounter", System.Type.GetType("System.String"))
        monthDataTable.Columns.Add("AccountID", System.Type.GetType("System.String"))
        monthDataTable.Columns.Add("AccountDescription", System.Type.GetType("System.String"))
        monthDataTable.Columns.Add("DetailComment", System.Type.GetType("System.String"))
        monthDataTable.Columns.Add("Debit", System.Type.GetType("System.Decimal"))
        monthDataTable.Columns.Add("Credit", System.Type.GetType("System.Decimal"))
        monthDataTable.Columns.Add("DebitBalance", System.Type.GetType("System.Decimal"))
        monthDataTable.Columns.Add("CreditBalance", System.Type.GetType("System.Decimal"))
        monthDataTable.Columns.Add("DocumentType", System.Type.GetType("System.String"))
        monthDataTable.Columns.Add("DocumentTypeDescription", System.Type.GetType("System.String"))
        monthDataTable.Columns.Add("DocumentNumber", System.Type.GetType("System.String"))
        monthDataTable.Columns.Add("DocumentDate", System.Type.GetType("System.String"))
        monthDataTable.Columns.Add("PaymentMethod", System.Type.GetType("System.String"))

        transDataTable.Columns.Add("MonthYear", System.Type.GetType("System.String"))
        transDataTable.Columns.Add("postingDate", System.Type.GetType("System.String"))
        transDataTable.Columns.Add("documentReference", System.Type.GetType("System.String"))
        transDataTable.Columns.Add("lineNumberCounter", System.Type.GetType("System.String"))
        transDataTable.Columns.Add("AccountID", System.Type.GetType("System.String"))
        transDataTable.Columns.Add("AccountDescription", System.Type.GetType("System.String"))
        transDataTable.Columns.Add("DetailComment", System.Type.GetType("System.String"))
        transDataTable.Columns.Add("Debit", System.Type.GetType("System.Decimal"))
        transDataTable.Columns.Add("Credit", System.Type.GetType("System.Decimal"))
        transDataTable.Columns.Add("DebitBalance", System.Type.GetType("System.Decimal"))
        transDataTable.Columns.Add("CreditBalance", System.Type.GetType("System.Decimal"))
        transDataTable.Columns.Add("DocumentType", System.Type.GetType("System.String"))
        transDataTable.Columns.Add("DocumentTypeDescription", System.Type.GetType("System.String"))
        transDataTable.Columns.Add("DocumentNumber", System.Type.GetType("System.String"))
        transDataTable.Columns.Add("DocumentDate", System.Type.GetType("System.String"))
        transDataTable.Columns.Add("PaymentMethod", System.Type.GetType("System.String"))

        For Each orderedRow As DataRow In orderedRows
            currentMonth = CType(orderedRow.Item("PostingDate"), Date).Month.ToString()
            currentYear = CType(orderedRow.Item("PostingDate"), Date).Year.ToString()
            lNewMonth = False

            ' strMonth is empty only before the first row; on each month change the running
            ' balance restarts at zero and a zeroed summary row is added.
            If strMonth = "" Or currentMonth <> strMonth Then
                'Yeni ay için toplam satırı
                lNewMonth = True
                balanceValue = 0

                drMonth = monthDataTable.NewRow()
                drMonth.Item("MonthYear") = CType(orderedRow.Item("PostingDate"), Date).Month.ToString() + " / " + CType(orderedRow.Item("PostingDate"), Date).Year.ToString()
                drMonth.Item("PostingDate") = ""
                drMonth.Item("documentReference") = ""
                drMonth.Item("lineNumberCounter") = ""
                drMonth.Item("AccountID") = ""
                drMonth.Item("AccountDescription") = ""
                drMonth.Item("DetailComment") = ""
                drMonth.Item("Debit") = 0
                drMonth.Item("Credit") = 0
                drMonth.Item("DebitBalance") = 0
                drMonth.Item("CreditBalance") = 0
                drMonth.Item("DocumentType") = ""
                drMonth.Item("DocumentTypeDescription") = ""
                drMonth.Item("DocumentNumber") = ""
                drMonth.Item("DocumentDate") = ""
                drMonth.Item("PaymentMethod") = ""
                monthDataTable.Rows.Add(drMonth)
            End If

            drTrans = transDataTable.NewRow()

            drTrans.Item("MonthYear") = CType(orderedRow.Item("PostingDate"), Date).Month.ToString() + " / " + CType(orderedRow.Item("PostingDate"), Date).Year.ToString()
            drTrans.Item("PostingDate") = CDate(orderedRow.Item("PostingDate")).Date.ToShortDateString
            drTrans.Item("documentReference") = orderedRow.Item("documentReference")
            drTrans.Item("lineNumberCounter") = orderedRow.Item("lineNumberCounter")
            drTrans.Item("AccountID") = orderedRow.Item("AccountSubID")
            drTrans.Item("AccountDescription") = orderedRow.Item("AccountSubDescription")
            drTrans.Item("DetailComment") = orderedRow.Item("DetailComment")
            drTrans.Item("DebitBalance") = 0
            drTrans.Item("CreditBalance") = 0
            drTrans.Item("Debit") = 0
            drTrans.Item("Credit") = 0

            ' Any code other than "D" counts as credit. Example: D 100 then C 30 leaves
            ' balanceValue at 70, shown as DebitBalance 70; a further C 100 gives -30, shown as
            ' CreditBalance 30.
            If orderedRow.Item("DebitCreditCode").ToString = "D" Then
                drTrans.Item("Debit") = orderedRow.Item("Amount")
                balanceValue = balanceValue + CType(orderedRow.Item("Amount"), Decimal)
            Else
                drTrans.Item("Credit") = orderedRow.Item("amount")
                balanceValue = balanceValue - CType(orderedRow.Item("amount"), Decimal)
            End If

            If balanceValue > 0 Then
                drTrans.Item("DebitBalance") = Math.Abs(balanceValue)
            Else
                drTrans.Item("CreditBalance") = Math.Abs(balanceValue)
            End If

            drTrans.Item("DocumentType") = orderedRow.Item("DocumentType")
            drTrans.Item("DocumentTypeDescription") = orderedRow.Item("DocumentTypeDescription")

            drTrans.Item("DocumentNumber") = orderedRow.Item("DocumentNumber")
            drTrans.Item("DocumentDate") = orderedRow.Item("DocumentDate")
            If Not IsDBNull(drTrans.Item("DocumentDate")) Then
                drTrans.Item("DocumentDate") = CType(drTrans.Item("DocumentDate"), Date).Date.ToShortDateString
            End If
            drTrans.Item("PaymentMethod") = orderedRow.Item("PaymentMethod")

            transDataTable.Rows.Add(drTrans)

            ' The last Month row always belongs to this row's month, since a new one is added on
            ' every change; it receives the latest running balance and the cumulative debit and
            ' credit totals.
            drMonth = monthDataTable.Rows(monthDataTable.Rows.Count - 1)

            drMonth.Item("DebitBalance") = 0
            drMonth.Item("CreditBalance") = 0

            If balanceValue > 0 Then
                drMonth.Item("DebitBalance") = balanceValue
            Else
                drMonth.Item("CreditBalance") = Math.Abs(balanceValue)
            End If

            If orderedRow.Item("DebitCreditCode").ToString = "D" Then
                totalValue = CType(drMonth.Item("Debit"), Decimal) + CType(orderedRow.Item("amount"), Decimal)
                drMonth.Item("Debit") = totalValue
            Else
                totalValue = CType(drMonth.Item("Credit"), Decimal) + CType(orderedRow.Item("amount"), Decimal)
                drMonth.Item("Credit") = totalValue
            End If
            strMonth = currentMonth
            iYear = currentYear

        Next

        dataSet1.Tables.Add(monthDataTable)
        dataSet1.Tables.Add(transDataTable)
        parentColumns = {monthDataTable.Columns("MonthYear")}
        childColumns = {transDataTable.Columns("MonthYear")}
        ' DataRelation adds a unique constraint on Month.MonthYear and a foreign key on
        ' Trans.MonthYear by default, so a repeated month row or a Trans row without its month
        ' makes this Add throw.
        dataSet1.Relations.Add(New DataRelation("1", parentColumns, childColumns))

        Return dataSet1

    End Function

    ''' <summary>
    ''' Prepares a grid for the Month and Trans data: it is hidden while the embedded default layout
    ''' is loaded and captions, currency formats and read-only rules are applied, then shown again.
    ''' Both bands must already expose the column keys LoadIslemler creates, since each column is
    ''' looked up by its key.
    ''' </summary>
    Public Sub FormatTransGrid(frm As Form, grdIslem As LinkGrid)

        grdIslem.Visible = False

        LoadGridLayout(frm, grdIslem)
        grdIslem.Dock = DockStyle.Fill
        grdIslem.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect
        'Child
        With grdIslem.DisplayLayout.Bands(0)
            ' Band 0 keeps visible headers, gets bold cells, hides PostingDate and forbids column
            ' moving.
            .Columns("MonthYear").Header.Caption = "Ay / Yıl"
            .Columns("PostingDate").Header.Caption = "Tarih"
            .Columns("documentReference").Header.Caption = "Fiş No"
            .Columns("lineNumberCounter").Header.Caption = "Madde No"
            .Columns("AccountID").Header.Caption = "Hesap Kodu"
            .Columns("AccountDescription").Header.Caption = "Hesap Adı"
            .Columns("DetailComment").Header.Caption = "Açıklama"

            .Columns("Debit").Header.Caption = "Borç"
            .Columns("Credit").Header.Caption = "Alacak"
            .Columns("DebitBalance").Header.Caption = "Borç Bakiyesi"
            .Columns("CreditBalance").Header.Caption = "Alacak Bakiyesi"
            ' Format "C" follows the current culture's currency format, with amounts
            ' right-aligned.
            .Columns("Debit").Format = "C"
            .Columns("Debit").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .Columns("Credit").Format = "C"
            .Columns("Credit").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .Columns("DebitBalance").Format = "C"
            .Columns("DebitBalance").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .Columns("CreditBalance").Format = "C"
            .Columns("CreditBalance").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

            .Columns("DocumentType").Header.Caption = "Belge Tipi"
            .Columns("DocumentTypeDescription").Header.Caption = "Belge Tipi Diğer Açıklaması"
            .Columns("DocumentNumber").Header.Caption = "Belge No"
            .Columns("DocumentDate").Header.Caption = "Belge Tarihi"
            .Columns("PaymentMethod").Header.Caption = "Ödeme Yöntemi"

            .Columns("PostingDate").Hidden = True
            .Override.AllowDelete = DefaultableBoolean.False
            .Override.AllowUpdate = DefaultableBoolean.False
            .Override.WrapHeaderText = DefaultableBoolean.True
            .Override.AllowColMoving = AllowColMoving.NotAllowed

        End With
        grdIslem.DisplayLayout.Bands(0).Override.CellAppearance.FontData.Bold = DefaultableBoolean.True

        'Master
        With grdIslem.DisplayLayout.Bands(1)
            ' Band 1 shows no column headers, hides MonthYear, the relation key, and displays
            ' DocumentType codes through the DocType value list.
            .ColHeadersVisible = False
            .Columns("MonthYear").Header.Caption = "Ay / Yıl"
            .Columns("PostingDate").Header.Caption = "Tarih"
            .Columns("documentReference").Header.Caption = "Fiş No"
            .Columns("lineNumberCounter").Header.Caption = "Madde No"
            .Columns("AccountID").Header.Caption = "Hesap Kodu"
            .Columns("AccountDescription").Header.Caption = "Hesap Adı"
            .Columns("DetailComment").Header.Caption = "Açıklama"

            .Columns("Debit").Header.Caption = "Borç"
            .Columns("Credit").Header.Caption = "Alacak"
            .Columns("DebitBalance").Header.Caption = "Borç Bakiyesi"
            .Columns("CreditBalance").Header.Caption = "Alacak Bakiyesi"
            .Columns("Debit").Format = "C"
            .Columns("Debit").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .Columns("Credit").Format = "C"
            .Columns("Credit").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .Columns("DebitBalance").Format = "C"
            .Columns("DebitBalance").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .Columns("CreditBalance").Format = "C"
            .Columns("CreditBalance").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

            .Columns("DocumentType").Header.Caption = "Belge Tipi"
            .Columns("DocumentTypeDescription").Header.Caption = "Belge Tipi Diğer Açıklaması"
            .Columns("DocumentNumber").Header.Caption = "Belge No"
            .Columns("DocumentDate").Header.Caption = "Belge Tarihi"
            .Columns("PaymentMethod").Header.Caption = "Ödeme Yöntemi"

            .Columns("MonthYear").Hidden = True
            .Columns("DocumentType").ValueList = GetDocumentTypeList(grdIslem)
            .Override.AllowDelete = DefaultableBoolean.False
            .Override.AllowUpdate = DefaultableBoolean.False
            .Override.WrapHeaderText = DefaultableBoolean.True
        End With

        grdIslem.Visible = True

    End Sub

    ''' <summary>
    ''' Copies the given rows into a flat Trans table, with dates as short-date text and the amount
    ''' placed in Debit or Credit by DebitCreditCode "D", and shows it modally in frmFisView; unlike
    ''' LoadIslemler, no balances or month grouping are computed.
    ''' </summary>
    Public Sub ShowVoucher(orderedRows() As DataRow)
        Dim dt As DataTable = New DataTable("Trans")
        Dim dr As DataRow

        dt.Columns.Add("postingDate", System.Type.GetType("System.String"))
        dt.Columns.Add("documentReference", System.Type.GetType("System.String"))
        dt.Columns.Add("lineNumberCounter", System.Type.GetType("System.String"))
        dt.Columns.Add("AccountID", System.Type.GetType("System.String"))
        dt.Columns.Add("AccountDescription", System.Type.GetType("System.String"))
        dt.Columns.Add("DetailComment", System.Type.GetType("System.String"))
        dt.Columns.Add("Debit", System.Type.GetType("System.Decimal"))
        dt.Columns.Add("Credit", System.Type.GetType("System.Decimal"))
        dt.Columns.Add("DocumentType", System.Type.GetType("System.String"))
        dt.Columns.Add("DocumentTypeDescription", System.Type.GetType("System.String"))
        dt.Columns.Add("DocumentNumber", System.Type.GetType("System.String"))
        dt.Columns.Add("DocumentDate", System.Type.GetType("System.String"))
        dt.Columns.Add("PaymentMethod", System.Type.GetType("System.String"))

        For Each masterRow As DataRow In orderedRows
            dr = dt.NewRow()

            ' PostingDate must hold a date; DocumentDate may be DBNull and is only formatted when
            ' present.
            dr.Item("PostingDate") = CType(masterRow.Item("PostingDate"), Date).Date.ToShortDateString
            dr.Item("documentReference") = masterRow.Item("documentReference")
            dr.Item("lineNumberCounter") = masterRow.Item("lineNumberCounter")
            dr.Item("AccountID") = masterRow.Item("AccountSubID")
            dr.Item("AccountDescription") = masterRow.Item("AccountSubDescription")
            dr.Item("DetailComment") = masterRow.Item("DetailComment")
            dr.Item("Debit") = 0
            dr.Item("Credit") = 0

            If masterRow.Item("DebitCreditCode").ToString = "D" Then
                dr.Item("Debit") = masterRow.Item("amount")
            Else
                dr.Item("Credit") = masterRow.Item("amount")
            End If

            dr.Item("DocumentType") = masterRow.Item("DocumentType")
            dr.Item("DocumentTypeDescription") = masterRow.Item("DocumentTypeDescription")
            dr.Item("DocumentNumber") = masterRow.Item("DocumentNumber")
            dr.Item("DocumentDate") = masterRow.Item("DocumentDate")
            If Not IsDBNull(dr.Item("DocumentDate")) Then
                dr.Item("DocumentDate") = CType(dr.Item("DocumentDate"), Date).Date.ToShortDateString
            End If

            dr.Item("PaymentMethod") = masterRow.Item("PaymentMethod")
            dt.Rows.Add(dr)
        Next

        Dim frm As frmFisView = New frmFisView(dt)
        frm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Parses a ledger file path into an eDefterFileStructure. Folders are read from the end: month
    ''' folder, fiscal-year folder, VKN folder and an optional archive folder above them, as in
    ''' root\archive\VKN\fiscal-year\month\file.xml; the file name supplies VKN, Period,
    ''' EntriesType, DocumentID and an optional BatchID. ProperFile is set only at the very end, so
    ''' each early return leaves it False with the fields filled up to that point.
    ''' </summary>
    Public Function GetEDefterFileStructure(ByVal FilePath As String) As eDefterFileStructure

        Dim rName As New List(Of String)
        Dim row As String
        Dim m_eDefterFileStructure As New eDefterFileStructure
        Dim fname As New List(Of String)
        Dim mntPart() As String
        Dim ar() As String
        Dim arEnd() As String
        Dim lNumeric As Boolean
        Dim bingo As String
        Dim lEarNumeric As Boolean
        Dim earOnly As String
        Dim zTurn As Integer
        Dim yyyy As Integer
        Dim mm As Integer
        Dim p As String
        Dim mmPart As String
        Dim dtstart As DateTime
        Dim dtend As DateTime
        Dim fnpart As String


        'Bulunacak yapı
        '<Firma Adı VKN>/ -> VKN
        '->klasorler/ -> archive
        '->2018/ -> fiscalyear
        '->11/ -> month
        '->(zipler)(birlesmis xml) -> VKN-Period-DocumentType-DocumentID-BatchID

        If File.Exists(FilePath) Then m_eDefterFileStructure.FileExists = True

        ' Both separator styles are accepted; a drive path yields a leading segment like "C:", and
        ' a UNC path leading empty segments, which the archive test further down has to skip.
        For Each row In FilePath.Split("\"c, "/"c)
            rName.Add(row)
        Next

        ' At least four segments are needed for the file, month, fiscal-year and VKN positions.
        If rName.Count < 4 Then Return m_eDefterFileStructure

        ' A name without a .xml or .zip extension is still accepted when its base name has at
        ' least four hyphen-separated parts.
        If Path.GetExtension(FilePath) <> ".xml" AndAlso Path.GetExtension(FilePath) <> ".zip" Then
            'Full file name not present, can't continue
            'file VKN-201734-Y-1-10.xml
            If Path.GetFileNameWithoutExtension(FilePath).Split("-").Length < 4 Then Return m_eDefterFileStructure
        End If

        ' After Reverse, index 0 is the file name and indexes 1 to 3 are its parent folders,
        ' nearest first.
        rName.Reverse()
        m_eDefterFileStructure.FullFileName = rName(0)
        m_eDefterFileStructure.DirectoryName = Path.GetDirectoryName(FilePath)
        m_eDefterFileStructure.FileNameOnly = Path.GetFileNameWithoutExtension(rName(0))
        m_eDefterFileStructure.FileExtensionOnly = Path.GetExtension(rName(0))
        m_eDefterFileStructure.MimeType = GetMimeType(m_eDefterFileStructure.FileExtensionOnly)


        'regexp file name = (mmyyyy)-(Y|K|KB|YB)(0-9)(-(0-9))?
        m_eDefterFileStructure.MonthFolder = rName(1) 'Birinci klasör bir olmak zorunda
        m_eDefterFileStructure.FiscalYearFolder = rName(2) 'İkinci klasör mali yıl, bazı dosyalarda olmayabililr
        m_eDefterFileStructure.VKNFolder = rName(3) 'Üçüncü klasörde VKN, her dosyada kesin olmakla beraber
        ' VKN starts as the folder name and is overwritten below by the value taken from the file
        ' name.
        m_eDefterFileStructure.VKN = rName(3)

        ' FullZIPPath always names the same-named zip beside the file, even when the input already
        ' is that zip.
        m_eDefterFileStructure.FullZIPPath = Path.Combine(m_eDefterFileStructure.DirectoryName, m_eDefterFileStructure.FileNameOnly & ".zip")
        If IO.File.Exists(m_eDefterFileStructure.FullZIPPath) Then m_eDefterFileStructure.FileZIPExists = True

        ' Both the VKN folder and the month folder, such as "11", must be numeric; otherwise
        ' parsing stops with only the name and folder fields filled.
        If Not IsNumeric(m_eDefterFileStructure.VKNFolder) Then
            Return m_eDefterFileStructure
        End If

        If Not IsNumeric(m_eDefterFileStructure.MonthFolder) Then
            Return m_eDefterFileStructure
        End If

        ' The fiscal-year folder is read as two day.month.year dates joined by a hyphen; each
        ' bound is set only if its date has three numeric parts, and an impossible value such as
        ' month 13 makes the Date constructor throw.
        If Not String.IsNullOrEmpty(m_eDefterFileStructure.FiscalYearFolder) Then
            'örnek: 01.01.2016-31.12.2016
            mntPart = m_eDefterFileStructure.FiscalYearFolder.Split("-")
            If mntPart.Length > 1 Then
                ar = mntPart(0).Split(".")
                arEnd = mntPart(1).Split(".")

                If ar.Length = 3 Then
                    lNumeric = True
                    For Each bingo In ar
                        If IsNumeric(bingo) = False Then
                            lNumeric = False
                            Exit For
                        End If
                    Next

                    If lNumeric Then
                        m_eDefterFileStructure.FiscalYearStart = New Date(ar(2), ar(1), ar(0))
                    End If
                End If

                If arEnd.Length = 3 Then
                    lEarNumeric = True

                    For Each earOnly In arEnd
                        If IsNumeric(earOnly) = False Then
                            lEarNumeric = False
                            Exit For
                        End If
                    Next

                    If lEarNumeric Then
                        m_eDefterFileStructure.FiscalYearEnd = New Date(arEnd(2), arEnd(1), arEnd(0))
                    End If

                End If
            End If
        End If

        ' Segment 4, the folder above the VKN folder, counts as an archive folder unless it is a
        ' drive root such as "C:" or the server name at the start of a UNC path.
        If rName.Count > 4 AndAlso rName(4) <> Path.GetPathRoot(rName(4)) AndAlso Not FilePath.StartsWith("\\" & rName(4)) Then
            'Somewhere between the folder structure there is archive folder
            m_eDefterFileStructure.ArchiveFolder = rName(4)
            m_eDefterFileStructure.FolderSections.Add(m_eDefterFileStructure.ArchiveFolder)
        End If

        Dim dbrr As New List(Of String)

        For Each fnpart In Path.GetFileNameWithoutExtension(FilePath).Split("-")
            dbrr.Add(fnpart)
        Next

        ' Fewer than four hyphen parts leave the file-name fields empty while the folder fields
        ' stay filled.
        If dbrr.Count < 4 Then Return m_eDefterFileStructure

        ' A GIB prefix shifts every part by one and marks the file as a GIB berat; otherwise YB,
        ' KB and DR codes mark IsBeratFile. Example: "VKN-P-Y-1-10" gives Period "P", EntriesType
        ' "Y", DocumentID "1" and BatchID "10".
        If dbrr(0) = "GIB" Then
            m_eDefterFileStructure.VKN = dbrr(1)
            m_eDefterFileStructure.Period = dbrr(2)
            m_eDefterFileStructure.EntriesType = dbrr(3)
            m_eDefterFileStructure.DocumentID = dbrr(4)
            m_eDefterFileStructure.IsGIBBerat = True
            If dbrr.Count > 5 Then m_eDefterFileStructure.BatchID = dbrr(5)
        Else
            m_eDefterFileStructure.VKN = dbrr(0)
            m_eDefterFileStructure.Period = dbrr(1)
            m_eDefterFileStructure.EntriesType = dbrr(2)
            m_eDefterFileStructure.DocumentID = dbrr(3)
            If dbrr.Count > 4 Then m_eDefterFileStructure.BatchID = dbrr(4)

            If m_eDefterFileStructure.EntriesType = "YB" OrElse _
            m_eDefterFileStructure.EntriesType = "KB" OrElse _
            m_eDefterFileStructure.EntriesType = "DR" Then
                m_eDefterFileStructure.IsBeratFile = True
            End If
        End If

        ' Period must be six characters, year then month; the covered range runs from day 1 of
        ' that month to the day before the next month starts, so month 02 of a non-leap year ends
        ' on day 28. A month outside 1 to 12 makes the DateTime constructor throw.
        If Not String.IsNullOrEmpty(m_eDefterFileStructure.Period) AndAlso m_eDefterFileStructure.Period.Length = 6 Then
            yyyy = 0
            mm = 0
            p = m_eDefterFileStructure.Period.Substring(0, 4)
            mmPart = m_eDefterFileStructure.Period.Substring(4, 2)
            If Int32.TryParse(p, yyyy) AndAlso Int32.TryParse(mmPart, mm) Then
                dtstart = New DateTime(yyyy, mm, 1)
                dtend = dtstart.AddMonths(1).AddDays(-1)
                m_eDefterFileStructure.PeriodCoveredStart_FromPeriod = dtstart
                m_eDefterFileStructure.PeriodCoveredEnd_FromPeriod = dtend
            End If
        End If

        ' FolderSections ends as [archive,] VKN, fiscal-year folder, month folder, and
        ' FlattenFolderSections joins them with backslashes, e.g. "archive\VKN\<fiscal-year>\11";
        ' the VKN used here is the file-name value.
        m_eDefterFileStructure.FolderSections.Add(m_eDefterFileStructure.VKN)
        m_eDefterFileStructure.FolderSections.Add(m_eDefterFileStructure.FiscalYearFolder)
        m_eDefterFileStructure.FolderSections.Add(m_eDefterFileStructure.MonthFolder)

        For Each p In m_eDefterFileStructure.FolderSections
            If Not String.IsNullOrEmpty(m_eDefterFileStructure.FlattenFolderSections) Then m_eDefterFileStructure.FlattenFolderSections &= "\"
            m_eDefterFileStructure.FlattenFolderSections &= p
        Next

        ' Companion berat names are built unless IsBerat or IsGIBBerat is set: EntriesType gets a
        ' "B" suffix unless it already contains "B", so "VKN-P-Y-1" leads to "VKN-P-YB-1", and the
        ' GIB form adds a "GIB-" prefix. Each name and path is kept only when that file exists in
        ' the same folder.
        If m_eDefterFileStructure.IsBerat = False AndAlso _
        m_eDefterFileStructure.IsGIBBerat = False Then
            'If instance is Berat file then this table and its fields are irrelevant
            m_eDefterFileStructure.BeratNameOnly = String.Concat(m_eDefterFileStructure.VKN, "-", m_eDefterFileStructure.Period, "-", IIf(m_eDefterFileStructure.EntriesType.Contains("B"), m_eDefterFileStructure.EntriesType, String.Concat(m_eDefterFileStructure.EntriesType, "B")), "-", m_eDefterFileStructure.DocumentID, IIf(String.IsNullOrEmpty(m_eDefterFileStructure.BatchID), String.Empty, String.Concat("-", m_eDefterFileStructure.BatchID)))
            m_eDefterFileStructure.FullBeratName = String.Concat(m_eDefterFileStructure.BeratNameOnly, m_eDefterFileStructure.FileExtensionOnly)
            m_eDefterFileStructure.FullBeratZIPName = String.Concat(m_eDefterFileStructure.BeratNameOnly, ".zip")
            m_eDefterFileStructure.FullBeratPath = Path.Combine(m_eDefterFileStructure.DirectoryName, m_eDefterFileStructure.FullBeratName)
            m_eDefterFileStructure.FullBeratZIPPath = Path.Combine(m_eDefterFileStructure.DirectoryName, m_eDefterFileStructure.FullBeratZIPName)
            If File.Exists(m_eDefterFileStructure.FullBeratPath) Then
                m_eDefterFileStructure.BeratExists = True
            Else
                m_eDefterFileStructure.FullBeratName = String.Empty
                m_eDefterFileStructure.FullBeratPath = String.Empty
            End If
            ' When only the zip exists, FullBeratName and FullBeratPath point at the zip; when
            ' both exist, the file with the original extension keeps priority.
            If File.Exists(m_eDefterFileStructure.FullBeratZIPPath) Then
                m_eDefterFileStructure.BeratZIPExists = True
                If Not m_eDefterFileStructure.BeratExists Then
                    m_eDefterFileStructure.FullBeratName = m_eDefterFileStructure.FullBeratZIPName
                    m_eDefterFileStructure.FullBeratPath = m_eDefterFileStructure.FullBeratZIPPath
                End If
            Else
                m_eDefterFileStructure.FullBeratZIPName = String.Empty
                m_eDefterFileStructure.FullBeratZIPPath = String.Empty
            End If
            ' BeratNameOnly is cleared when neither form exists, so an empty value means no
            ' companion berat was found.
            If Not m_eDefterFileStructure.BeratExists AndAlso Not m_eDefterFileStructure.BeratZIPExists Then m_eDefterFileStructure.BeratNameOnly = String.Empty

            m_eDefterFileStructure.GIBBeratNameOnly = String.Concat("GIB-", m_eDefterFileStructure.VKN, "-", m_eDefterFileStructure.Period, "-", IIf(m_eDefterFileStructure.EntriesType.Contains("B"), m_eDefterFileStructure.EntriesType, String.Concat(m_eDefterFileStructure.EntriesType, "B")), "-", m_eDefterFileStructure.DocumentID, IIf(String.IsNullOrEmpty(m_eDefterFileStructure.BatchID), String.Empty, String.Concat("-", m_eDefterFileStructure.BatchID)))
            m_eDefterFileStructure.FullGIBBeratName = String.Concat(m_eDefterFileStructure.GIBBeratNameOnly, m_eDefterFileStructure.FileExtensionOnly)
            m_eDefterFileStructure.FullGIBBeratZIPName = String.Concat(m_eDefterFileStructure.GIBBeratNameOnly, ".zip")
            m_eDefterFileStructure.FullGIBBeratPath = Path.Combine(m_eDefterFileStructure.DirectoryName, m_eDefterFileStructure.FullGIBBeratName)
            m_eDefterFileStructure.FullGIBBeratZIPPath = Path.Combine(m_eDefterFileStructure.DirectoryName, m_eDefterFileStructure.FullGIBBeratZIPName)
            If File.Exists(m_eDefterFileStructure.FullGIBBeratPath) Then
                m_eDefterFileStructure.GIBBeratExists = True
            Else
                m_eDefterFileStructure.FullGIBBeratName = String.Empty
                m_eDefterFileStructure.FullGIBBeratPath = String.Empty
            End If
            If File.Exists(m_eDefterFileStructure.FullGIBBeratZIPPath) Then
                m_eDefterFileStructure.GIBBeratZIPExists = True
                If Not m_eDefterFileStructure.GIBBeratExists Then
                    m_eDefterFileStructure.FullGIBBeratName = m_eDefterFileStructure.FullGIBBeratZIPName
                    m_eDefterFileStructure.FullGIBBeratPath = m_eDefterFileStructure.FullGIBBeratZIPPath
                End If
            Else
                m_eDefterFileStructure.FullGIBBeratZIPName = String.Empty
                m_eDefterFileStructure.FullGIBBeratZIPPath = String.Empty
            End If
            If Not m_eDefterFileStructure.GIBBeratExists AndAlso Not m_eDefterFileStructure.GIBBeratZIPExists Then m_eDefterFileStructure.GIBBeratNameOnly = String.Empty
        End If

        m_eDefterFileStructure.ProperFile = True

        Return m_eDefterFileStructure
    End Function

    ''' <summary>
    ''' Reads the "Content Type" value under HKEY_CLASSES_ROOT for the lowercased extension with its
    ''' dot, such as ".xml"; when the key or the value is missing, "application/unknown" is
    ''' returned.
    ''' </summary>
    Private Function GetMimeType(ByVal FileExtensionOnly As String) As String
        Dim r As String = "application/unknown"
        Dim fileExType As String = FileExtensionOnly.ToLower
        Using reg As RegistryKey = Registry.ClassesRoot.OpenSubKey(fileExType)
            If reg IsNot Nothing AndAlso reg.GetValue("Content Type") IsNot Nothing Then
                r = reg.GetValue("Content Type").ToString
            End If
        End Using

        Return r

    End Function

#Region "PictureBox"
    ''' <summary>
    ''' Scales iMeasurement by iNewSize/iOldSize through a percentage held in a Single: old 400, new
    ''' 200 and measurement 300 give 50, then 0.5, then 150, rounded to the nearest integer. Returns
    ''' 0 when iOldSize is not positive.
    ''' </summary>
    Private Function GetMeasureRatio(ByVal iOldSize As Integer, ByVal iNewSize As Integer, ByVal iMeasurement As Integer) As Integer
        Dim ImageScale As Integer = 0
        Dim ImageSize As Single = 0

        If iOldSize > 0 Then
            ImageSize = ((iNewSize * 100) / iOldSize)
            ImageSize = ImageSize / 100
            ImageScale = Convert.ToInt32(iMeasurement * ImageSize)
        End If

        Return ImageScale
    End Function

    ''' <summary>
    ''' Loads the image at ImageLocation into the box and resizes the box to keep the image's aspect
    ''' ratio, never wider than the box's current width. Example: an 800x600 image in a 200-pixel
    ''' box becomes 200x150, while a 100x80 image keeps 100x80. A missing path, a missing file or an
    ''' unreadable image leave the box untouched.
    ''' </summary>
    Public Sub AdjustPictureBox(ByRef pcb As PictureBox)
        Dim width As Integer
        Dim measurement As Integer
        Dim img As System.Drawing.Image = Nothing

        If IsNothing(pcb) Then Exit Sub
        If String.IsNullOrEmpty(pcb.ImageLocation) Then Exit Sub
        If Not IO.File.Exists(pcb.ImageLocation) Then Exit Sub

        Try
            img = System.Drawing.Image.FromFile(pcb.ImageLocation)
        Catch
            'ignore exception
            Exit Sub
        End Try

        If IsNothing(img) Then Exit Sub

        width = pcb.Width
        ' A box that has no width yet is treated as 176 pixels wide.
        If width = 0 Then width = 176

        pcb.BorderStyle = BorderStyle.FixedSingle

        pcb.Image = img
        measurement = img.Width

        If measurement > width Then measurement = width

        ' The height is the image height scaled by the same factor applied to the width.
        pcb.Size = New Size(measurement, GetMeasureRatio(pcb.Image.Width, measurement, pcb.Image.Height))
        pcb.Image = img

    End Sub

    ''' <summary>
    ''' Shows the user-mapping dialog for strUserName, owned by frmOwner when one is given. On OK
    ''' the mapping is checked again with Generics.ERPUserMappingExists, whose result and message
    ''' are returned; any other dialog result returns False and only logs strMessage as it was
    ''' passed in.
    ''' </summary>
    Public Function ERPUserMappingScreenResult(strUserName As String, Optional ByRef strMessage As String = "", Optional frmOwner As System.Windows.Forms.IWin32Window = Nothing) As Boolean

        ERPUserMappingScreenResult = False

        Dim dr As DialogResult = DialogResult.None
        Dim frmUserMapping As New frmUserMapping
        frmUserMapping.StartPosition = FormStartPosition.CenterScreen
        frmUserMapping.ShowInTaskbar = False
        frmUserMapping.UserName_ActiveDirectory = strUserName
        If IsNothing(frmOwner) Then
            dr = frmUserMapping.ShowDialog()
        Else
            dr = frmUserMapping.ShowDialog(frmOwner)
        End If


        If dr = DialogResult.OK Then
            Generics.Logger.Debug("AuthenticateUser_ActiveDirectory ERP UserMapping is checking again after user interaction.")
            strMessage = String.Empty
            ERPUserMappingScreenResult = Generics.ERPUserMappingExists(strUserName, strMessage)
            Generics.Logger.Debug(strMessage)
        Else
            ERPUserMappingScreenResult = False
            Generics.Logger.Debug("AuthenticateUser_ActiveDirectory ERP UserMapping was not confirmed!")
            Generics.Logger.Debug(strMessage)
        End If

    End Function
    ''' <summary>
    ''' Plain field holder for the name parts of a path; MimeType stays empty until a caller fills
    ''' it, as GetEDefterFileStructure does from the registry.
    ''' </summary>
    Public Class FileStructure
        Public FullFileName As String
        Public DirectoryName As String
        Public FileNameOnly As String
        Public FileExtensionOnly As String
        Public MimeType As String = String.Empty
    End Class

    ''' <summary>
    ''' Result of GetEDefterFileStructure: folder parts, file-name parts, existence flags and
    ''' companion berat names and paths. The berat name and path fields default to empty and are
    ''' emptied again when the matching file is absent.
    ''' </summary>
    Public Class eDefterFileStructure
        Inherits FileStructure

        Public MonthFolder As String
        Public FiscalYearFolder As String

        Public VKNFolder As String
        Public ArchiveFolder As String = String.Empty
        Public FolderSections As New List(Of String)
        Public FlattenFolderSections As String
        ''' <summary>
        ''' Nullable, so an unparsable fiscal-year folder leaves them Nothing rather than a default
        ''' date.
        ''' </summary>
        Public FiscalYearStart As Date?
        Public FiscalYearEnd As Date?
        Public EntriesType As String

        Public VKN As String
        Public Period As String
        Public DocumentID As String
        Public BatchID As String

        ''' <summary>
        ''' Only set True when GetEDefterFileStructure reaches its end without an early return.
        ''' </summary>
        Public ProperFile As Boolean = False
        Public FileExists As Boolean = False
        Public IsBerat As Boolean = False
        Public IsGIBBerat As Boolean = False
        Public IsBeratFile As Boolean = False
        Public BeratExists As Boolean = False
        Public BeratZIPExists As Boolean = False
        Public GIBBeratExists As Boolean = False
        Public GIBBeratZIPExists As Boolean = False
        Public BeratNameOnly As String = String.Empty
        Public GIBBeratNameOnly As String = String.Empty
        Public FullBeratName As String = String.Empty
        Public FullBeratZIPName As String = String.Empty
        Public FullGIBBeratName As String = String.Empty
        Public FullGIBBeratZIPName As String = String.Empty
        Public FullBeratPath As String = String.Empty
        Public FullBeratZIPPath As String = String.Empty
        Public FullGIBBeratPath As String = String.Empty
        Public FullGIBBeratZIPPath As String = String.Empty
        Public FullZIPPath As String = String.Empty
        Public FileZIPExists As Boolean = False

        Private _PeriodCoveredStart_FromPeriod As Date?
        ''' <summary>
        ''' Returns DateTime.MinValue when never set, so callers test for MinValue rather than
        ''' Nothing; GetEDefterFileStructure sets it only for a six-character period with numeric
        ''' year and month.
        ''' </summary>
        Public Property PeriodCoveredStart_FromPeriod As Date
            Get
                If Me._PeriodCoveredStart_FromPeriod Is Nothing OrElse Me._PeriodCoveredStart_FromPeriod = DateTime.MinValue Then Return DateTime.MinValue
                Return Convert.ToDateTime(Me._PeriodCoveredStart_FromPeriod)
            End Get
            Set(value As Date)
                Me._PeriodCoveredStart_FromPeriod = value
            End Set
        End Property

        Private _PeriodCoveredEnd_FromPeriod As Date?
        Public Property PeriodCoveredEnd_FromPeriod As Date
            Get
                If Me._PeriodCoveredEnd_FromPeriod Is Nothing OrElse Me._PeriodCoveredEnd_FromPeriod = DateTime.MinValue Then Return DateTime.MinValue
                Return Convert.ToDateTime(Me._PeriodCoveredEnd_FromPeriod)
            End Get
            Set(value As Date)
                Me._PeriodCoveredEnd_FromPeriod = value
            End Set
        End Property

        Private _UniqueID As String = String.Empty
        ''' <summary>
        ''' Built on first read from a three-letter code plus Period plus DocumentID: "Y" or "YB"
        ''' give YEV, "K" or "KB" KEB and "DR" EDR, so EntriesType "KB", Period "P" and DocumentID
        ''' "7" give "KEBP7". An empty result is recomputed on every read, since an empty _UniqueID
        ''' does not count as cached; a value set through the setter is returned as is.
        ''' </summary>
        Public Property UniqueID As String
            Get
                If String.IsNullOrEmpty(Me._UniqueID) = False Then Return Me._UniqueID

                Dim s As String = String.Empty
                Dim DefterTurKodu As String
                Select Case Me.EntriesType
                    Case "Y", "YB"
                        DefterTurKodu = "YEV"
                    Case "K", "KB"
                        DefterTurKodu = "KEB"
                    Case "DR"
                        DefterTurKodu = "EDR"
                    Case Else
                        DefterTurKodu = String.Empty
                End Select
                If Not String.IsNullOrEmpty(DefterTurKodu) AndAlso _
                Not String.IsNullOrEmpty(Me.Period) AndAlso _
                Not String.IsNullOrEmpty(Me.DocumentID) Then
                    s = DefterTurKodu & Me.Period & Me.DocumentID
                End If

                Me._UniqueID = s
                Return Me._UniqueID
            End Get
            Set(value As String)
                Me._UniqueID = value
            End Set
        End Property
    End Class

#End Region

End Module
