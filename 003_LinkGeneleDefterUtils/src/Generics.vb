Imports System.IO
Imports System.Xml
Imports Ionic.Zip
Imports Link.Common.Data

' The program's shared state: the book objects the factory made, the database connections and
' their helpers, the log, the settings kept in the SIN tables (section General): the company
' database's (carried to the next year with GeneralDefinitionDataFromPreviousPeriod), and the master's
' for those read before a company is chosen.
Public Module Generics

    Public JournalObject As Journal
    Public LedgerObject As Ledger
    Public ExtensionObject As IExtension
    Public EBookApplication As Enums.EBookApplicationType
    Public ApplicationVersion As String = ""
    Public MuhasebePwd As String = ""
    Public ERPUserID_Paired As String = ""
    Public EDefterSilentProcessRunning As Boolean
    Public DefterCreatedWithTimeStamp As Boolean
    Public BeratCreatedWithTimeStamp As Boolean
    Public CheckValidateSignature As Boolean = True

    Public ActiveDirectoryUserID As String = ""
    Public CryptedPassword As String = ""
    ''' <summary>
    ''' Cleared by UnSetERPUserMapping_Padw once its delete succeeds.
    ''' </summary>
    Public ERPPadw_Crypted As Security.SecureString
    Public MaxJournalRecordCountChecked As Boolean
    Public LogBatchID As String = ""
    ''' <summary>
    ''' The logger can be fetched before InitializeApplication runs, but log4net drops messages
    ''' until its repository is configured.
    ''' </summary>
    Public Logger As log4net.ILog = log4net.LogManager.GetLogger("eDefter")

    ''' <summary>
    ''' Cached instances behind the properties below. Each helper is rebuilt when its DAL is
    ''' replaced, so it never keeps wrapping an old connection.
    ''' </summary>
    Private _masterDal As DAL
    Private _muhasebeDal As DAL
    Private _masterHelper As DALHelper
    Private _muhasebeHelper As DALHelper
    Private _weakHelper As DALHelper

    ' The master (application) database; made on first use.
    Public Property MasterDal As DAL
        Get
            ' Lazy creation. Setting Nothing makes the next read build a fresh DAL from
            ' masterconn.
            If _masterDal Is Nothing Then _masterDal = New DAL(ConnectionTypes.masterconn, False, False, False)
            Return _masterDal
        End Get
        Set(value As DAL)
            _masterDal = value
        End Set
    End Property

    ' The company database; set to Nothing to have it made again from userconn.
    Public Property MuhasebeDal As DAL
        Get
            ' Built from ConnectionTypes.Detail with the same three False flags as the master.
            ' Assigning Nothing forces a new one on the next read.
            If _muhasebeDal Is Nothing Then _muhasebeDal = New DAL(ConnectionTypes.Detail, False, False, False)
            Return _muhasebeDal
        End Get
        Set(value As DAL)
            _muhasebeDal = value
        End Set
    End Property

    Public Property MasterDal_Helper As DALHelper
        Get
            ' Compared by reference, so after MasterDal = otherDal the next read wraps otherDal. A
            ' helper assigned through the setter is also replaced if it wraps a different DAL than
            ' MasterDal.
            If _masterHelper Is Nothing OrElse _masterHelper.Dal IsNot MasterDal Then _masterHelper = New DALHelper(MasterDal)
            Return _masterHelper
        End Get
        Set(value As DALHelper)
            _masterHelper = value
        End Set
    End Property

    Public ReadOnly Property MuhasebeDal_Helper As DALHelper
        Get
            ' Same rebuild rule as MasterDal_Helper, tracking MuhasebeDal.
            If _muhasebeHelper Is Nothing OrElse _muhasebeHelper.Dal IsNot MuhasebeDal Then _muhasebeHelper = New DALHelper(MuhasebeDal)
            Return _muhasebeHelper
        End Get
    End Property

    Public ReadOnly Property WeakDal_Helper As DALHelper
        Get
            ' Its DAL is created once, is never exposed and is never replaced.
            If _weakHelper Is Nothing Then _weakHelper = New DALHelper(New DAL(ConnectionTypes.weakconn, False, False, False))
            Return _weakHelper
        End Get
    End Property

    ' Sets up the log (log4net from the exe's config, else a rolling file beside it).
    Public Sub InitializeApplication()
        ' Configures only once per process. The config section is tried first, and the rolling
        ' file is the fallback when the section is missing or leaves log4net unconfigured.
        If Not log4net.LogManager.GetRepository.Configured Then
            If Configuration.ConfigurationManager.GetSection("log4net") IsNot Nothing Then log4net.Config.XmlConfigurator.Configure()
            If Not log4net.LogManager.GetRepository.Configured Then
                ' Logs\eDefter.log under the program folder, rolled at 5 MB with 5 backups, so at
                ' most six files of about 5 MB each are kept.
                Dim appender As New log4net.Appender.RollingFileAppender With {
                    .File = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Logs", "eDefter.log"),
                    .AppendToFile = True, .MaxSizeRollBackups = 5, .MaximumFileSize = "5MB",
                    .Layout = New log4net.Layout.PatternLayout("%date %-5level %message%newline")}
                appender.ActivateOptions()
                log4net.Config.BasicConfigurator.Configure(appender)
            End If
        End If
    End Sub

    Public Sub WriteLog(ByVal message As String, ByVal logType As Enums.LogType)
        ' Fatal covers LogType.Fatal and any value outside the enum.
        Select Case logType
            Case Enums.LogType.Debug : Logger.Debug(message)
            Case Enums.LogType.Info : Logger.Info(message)
            Case Enums.LogType.Err : Logger.Error(message)
            Case Else : Logger.Fatal(message)
        End Select
    End Sub

#Region "Settings (SIN, section General)"
    ''' <summary>
    ''' Reads SValue of the General section from the master or the company SIN. A missing row or
    ''' NULL gives defaultValue. Any database error is logged and also gives defaultValue, so a
    ''' broken connection looks like default settings to callers.
    ''' </summary>
    Private Function GetSetting(ByVal entry As String, ByVal defaultValue As String, Optional ByVal inMaster As Boolean = False) As String
        Try
            Dim h As New DALHelper(If(inMaster, MasterDal, MuhasebeDal))
            h.Parameters("SSection") = "General"
            h.Parameters("SEntry") = entry
            Dim v = h.ExecuteScalar("SELECT SValue FROM SIN WHERE SSection=@SSection AND SEntry=@SEntry")
            If v Is Nothing OrElse v Is DBNull.Value Then Return defaultValue
            Return v.ToString
        Catch ex As Exception
            WriteLog("Ayar okunamadı (" & entry & "): " & ex.Message, Enums.LogType.Err)
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' Tries UPDATE first and INSERTs with the same parameters only when no row matched. Unlike
    ''' GetSetting, database errors are not caught and reach the caller.
    ''' </summary>
    Private Sub SetSetting(ByVal entry As String, ByVal value As String, Optional ByVal inMaster As Boolean = False)
        Dim h As New DALHelper(If(inMaster, MasterDal, MuhasebeDal))
        h.Parameters("SSection") = "General"
        h.Parameters("SEntry") = entry
        h.Parameters("SValue") = value
        If h.ExecuteNonQuery("UPDATE SIN SET SValue=@SValue WHERE SSection=@SSection AND SEntry=@SEntry") = 0 Then
            h.ExecuteNonQuery(GetInsertQueryForSIN())
        End If
    End Sub

    ''' <summary>
    ''' Only "1" or "True" in any case counts as set. A missing row reads "0", and values such as
    ''' "yes" or "2" are False.
    ''' </summary>
    Private Function GetFlag(ByVal entry As String, Optional ByVal inMaster As Boolean = False) As Boolean
        Dim v = GetSetting(entry, "0", inMaster)
        Return v = "1" OrElse String.Compare(v, "True", True) = 0
    End Function

    Private Sub SetFlag(ByVal entry As String, ByVal value As Boolean, Optional ByVal inMaster As Boolean = False)
        SetSetting(entry, If(value, "1", "0"), inMaster)
    End Sub

    ' Largest number of lines a journal part may hold.
    Public Property MaxDefterKayitSayisi As Integer
        Get
            ' Missing or non-numeric values give 100000. For example, "" or "abc" yields 100000
            ' and "50000" yields 50000.
            Dim v = GetSetting("MaxDefterKayitSayisi", "")
            Return If(IsNumeric(v), CInt(v), 100000)
        End Get
        Set(value As Integer)
            SetSetting("MaxDefterKayitSayisi", value.ToString)
        End Set
    End Property

    Public Property MaxRecordCountPerRequest As Integer
        Get
            Dim v = GetSetting("MaxRecordCountPerRequest", "")
            ' Same rule with a default of 1000.
            Return If(IsNumeric(v), CInt(v), 1000)
        End Get
        Set(value As Integer)
            SetSetting("MaxRecordCountPerRequest", value.ToString)
        End Set
    End Property

    Public Property ApprovePartial As Boolean
        Get
            Return GetFlag("ApprovePartial")
        End Get
        Set(value As Boolean)
            SetFlag("ApprovePartial", value)
        End Set
    End Property

    Public Property EDefterProcessOnServiceSetting As Boolean
        Get
            Return GetFlag("EDefterProcessOnService")
        End Get
        Set(value As Boolean)
            SetFlag("EDefterProcessOnService", value)
        End Set
    End Property

    Public Property EDefterTruncateMHISetting As Boolean
        Get
            Return GetFlag("EDefterTruncateMHI")
        End Get
        Set(value As Boolean)
            SetFlag("EDefterTruncateMHI", value)
        End Set
    End Property

    Public Property EDefterTruncateJournalEntriesSetting As Boolean
        Get
            Return GetFlag("EDefterTruncateJournalEntries")
        End Get
        Set(value As Boolean)
            SetFlag("EDefterTruncateJournalEntries", value)
        End Set
    End Property

    Public Property EDefterEraseFilesAfterArchiveSetting As Boolean
        Get
            Return GetFlag("EDefterEraseFilesAfterArchive")
        End Get
        Set(value As Boolean)
            SetFlag("EDefterEraseFilesAfterArchive", value)
        End Set
    End Property

    ''' <summary>
    ''' This flag and SCardReinitializeOnBoot are read and written in the master's SIN. The other
    ''' flags live in the company database and change when MuhasebeDal points elsewhere.
    ''' </summary>
    Public Property UseActiveDirectoryAuthentication As Boolean
        Get
            Return GetFlag("UseActiveDirectoryAuthentication", True)
        End Get
        Set(value As Boolean)
            SetFlag("UseActiveDirectoryAuthentication", value, True)
        End Set
    End Property

    Public Property EBookArchieveSecondaryFolder As String
        Get
            Return GetSetting("EBookArchieveSecondaryFolder", "")
        End Get
        Set(value As String)
            SetSetting("EBookArchieveSecondaryFolder", value)
        End Set
    End Property

    ' The company keeps its books per branch (batchID).
    Public Property EntityUsesBatchID As Boolean
        Get
            Return GetFlag("EntityUsesBatchID")
        End Get
        Set(value As Boolean)
            SetFlag("EntityUsesBatchID", value)
        End Set
    End Property

    Public Property SCardReinitializeOnBoot As Boolean
        Get
            Return GetFlag("SCardReinitializeOnBoot", True)
        End Get
        Set(value As Boolean)
            SetFlag("SCardReinitializeOnBoot", value, True)
        End Set
    End Property

    Public Property DocumentSearch As Boolean
        Get
            Return GetFlag("DocumentSearch")
        End Get
        Set(value As Boolean)
            SetFlag("DocumentSearch", value)
        End Set
    End Property

    Public Property RollBackArchiveFolders As Boolean
        Get
            Return GetFlag("RollBackArchiveFolders")
        End Get
        Set(value As Boolean)
            SetFlag("RollBackArchiveFolders", value)
        End Set
    End Property

#Region "ERP user of an Active Directory user (master SIN, section ERPUserMapping)"
    ''' <summary>
    ''' A mapping is a master SIN row with SEntry as the directory user and SValue as the ERP user.
    ''' With no row, message gets a Turkish explanation and "" is returned. A row with an empty
    ''' SValue also returns "", but with an empty message.
    ''' </summary>
    Public Function GetERPUserMapping(ByVal adUser As String, ByRef message As String) As String
        Dim h As New DALHelper(MasterDal)
        h.Parameters("SSection") = "ERPUserMapping"
        h.Parameters("SEntry") = adUser
        Dim v = h.ExecuteScalar("SELECT SValue FROM SIN WHERE SSection=@SSection AND SEntry=@SEntry")
        If v Is Nothing OrElse v Is DBNull.Value Then
            message = "[" & adUser & "] için eşleştirilmiş ERP kullanıcısı yok."
            Return String.Empty
        End If
        message = String.Empty
        Return v.ToString
    End Function

    Public Function ERPUserMappingExists(ByVal adUser As String, ByRef message As String, Optional ByVal showScreen As Boolean = True) As Boolean
        ' As a side effect this stores the result in ERPUserID_Paired, which becomes "" when there
        ' is no mapping.
        ERPUserID_Paired = GetERPUserMapping(adUser, message)
        Return Not String.IsNullOrEmpty(ERPUserID_Paired)
    End Function

    ''' <summary>
    ''' Delete-then-insert keeps at most one mapping row per user from this method. If the insert
    ''' fails after the delete, the user is left unmapped and False is returned with the error text.
    ''' </summary>
    Public Function SetERPUserMapping(ByVal adUser As String, ByVal erpUser As String, ByRef message As String) As Boolean
        Try
            UnSetERPUserMapping(adUser, message)
            Dim h As New DALHelper(MasterDal)
            h.Parameters("SSection") = "ERPUserMapping"
            h.Parameters("SEntry") = adUser
            h.Parameters("SValue") = erpUser
            h.ExecuteNonQuery(GetInsertQueryForSIN())
            message = String.Empty
            Return True
        Catch ex As Exception
            message = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deleting a user who has no row still returns True.
    ''' </summary>
    Public Function UnSetERPUserMapping(ByVal adUser As String, ByRef message As String) As Boolean
        Try
            Dim h As New DALHelper(MasterDal)
            h.Parameters("SSection") = "ERPUserMapping"
            h.Parameters("SEntry") = adUser
            h.ExecuteNonQuery("DELETE FROM SIN WHERE SSection=@SSection AND SEntry=@SEntry")
            message = String.Empty
            Return True
        Catch ex As Exception
            message = ex.Message
            Return False
        End Try
    End Function

    ' Drops the ERP password kept for the user.
    Public Function UnSetERPUserMapping_Padw(ByVal adUser As String, ByRef message As String) As Boolean
        ' The in-memory ERPPadw_Crypted is cleared only after the delete succeeds. On failure it
        ' keeps its value.
        Try
            Dim h As New DALHelper(MasterDal)
            h.Parameters("SSection") = "ERPUserMapping_Padw"
            h.Parameters("SEntry") = adUser
            h.ExecuteNonQuery("DELETE FROM SIN WHERE SSection=@SSection AND SEntry=@SEntry")
            ERPPadw_Crypted = Nothing
            message = String.Empty
            Return True
        Catch ex As Exception
            message = ex.Message
            Return False
        End Try
    End Function
#End Region

#Region "Framework settings, as the callers reach them through this module"
    ''' <summary>
    ''' Every member of this region forwards to Link.Common.Utils.Generics, so values set here are
    ''' seen by code that uses that module directly.
    ''' </summary>
    Public ReadOnly Property Config As Configuration.Configuration
        Get
            Return Link.Common.Utils.Generics.Config
        End Get
    End Property

    Public Property MasterDbName As String
        Get
            Return Link.Common.Utils.Generics.MasterDbName
        End Get
        Set(value As String)
            Link.Common.Utils.Generics.MasterDbName = value
        End Set
    End Property

    Public Property MasterDbUser As String
        Get
            Return Link.Common.Utils.Generics.MasterDbUser
        End Get
        Set(value As String)
            Link.Common.Utils.Generics.MasterDbUser = value
        End Set
    End Property

    Public Property MasterDbPassword As String
        Get
            Return Link.Common.Utils.Generics.MasterDbPassword
        End Get
        Set(value As String)
            Link.Common.Utils.Generics.MasterDbPassword = value
        End Set
    End Property

    Public ReadOnly Property WeakDbUser As String
        Get
            Return Link.Common.Utils.Generics.WeakDbUser
        End Get
    End Property

    Public ReadOnly Property DetailDbName As String
        Get
            Return Link.Common.Utils.Generics.DetailDbName
        End Get
    End Property

    Public Enum ConnectionStringSectionType
        ''' <summary>
        ''' The numbers mirror the framework enum, which lets the CType in
        ''' ChangeConnectionStringSetting map by value.
        ''' </summary>
        DbName = Link.Common.Utils.Generics.ConnectionStringSectionType.DbName
        Password = Link.Common.Utils.Generics.ConnectionStringSectionType.Password
    End Enum

    Public Sub ChangeConnectionStringSetting(ByVal name As String, ByVal section As ConnectionStringSectionType, ByVal value As String, ByVal saveToFile As Boolean)
        Link.Common.Utils.Generics.ChangeConnectionStringSetting(name, CType(section, Link.Common.Utils.Generics.ConnectionStringSectionType), value, saveToFile)
    End Sub

    Public Property DbProvider As String
        Get
            Return Link.Common.Utils.Generics.DbProvider
        End Get
        Set(value As String)
            Link.Common.Utils.Generics.DbProvider = value
        End Set
    End Property

    Public Property VirtualMode As Boolean
        Get
            Return Link.Common.Utils.Generics.VirtualMode
        End Get
        Set(value As Boolean)
            Link.Common.Utils.Generics.VirtualMode = value
        End Set
    End Property

    Public ReadOnly Property SysPath As Dictionary(Of String, String)
        Get
            Return Link.Common.Utils.Generics.SysPath
        End Get
    End Property

    ' The program folder, where its settings files (e.g. xmlsignature-config.xml) lie.
    Public ReadOnly Property ConfigPath As String
        Get
            ' callers append the file name, so it ends with a separator (a host may give it without)
            Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        End Get
    End Property

    Private Function AppSetting(ByVal key As String) As String
        ' A key absent from appSettings gives "", never Nothing.
        Dim n = Config.AppSettings.Settings.Item(key)
        Return If(n Is Nothing, "", n.Value)
    End Function

    Public ReadOnly Property ApplicationDescription As String
        Get
            Return AppSetting("ApplicationDescription")
        End Get
    End Property

    ' The application database's own password: "PS" and the application name from its third letter.
    Public ReadOnly Property ApplicationDbPassword As String
        Get
            Dim n = Link.Common.Utils.Generics.ApplicationName
            Return If(n.Length > 2, "PS" & n.Substring(2), "")
        End Get
    End Property

    Public ReadOnly Property ByPassLinkUpdateCheck As Boolean
        Get
            ' Only "True" in any case is accepted; "1" or a missing key means False.
            Return String.Compare(AppSetting("ByPassLinkUpdateCheck"), "True", True) = 0
        End Get
    End Property

    Public ReadOnly Property DomainName As String
        Get
            Return Environment.UserDomainName
        End Get
    End Property
#End Region

    ' True when the last published version is newer than the running one.
    Public Function InstallationNeedsUpdate(ByVal currentVersion As String, ByVal lastVersion As String) As Boolean
        ' If either string fails Version.TryParse (for example Nothing, "" or "abc"), False is
        ' returned and no update is signalled.
        Dim c As Version = Nothing, l As Version = Nothing
        If Not Version.TryParse(If(currentVersion, ""), c) OrElse Not Version.TryParse(If(lastVersion, ""), l) Then Return False
        ' Compared as Version objects component by component, so "1.10.0" is newer than "1.9.0",
        ' where a string compare would say the opposite.
        Return l > c
    End Function

    ' The binding for a sign server address (HTTPS when the address is).
    Public Function SignServerBindingHttp(ByVal address As String) As ServiceModel.BasicHttpBinding
        ' The unlimited receive size lets large signed documents come back. Only an "https" prefix
        ' switches on transport security; other addresses keep BasicHttpBinding's default of no
        ' security.
        Dim b As New ServiceModel.BasicHttpBinding With {.MaxReceivedMessageSize = Integer.MaxValue}
        If address IsNot Nothing AndAlso address.StartsWith("https", StringComparison.OrdinalIgnoreCase) Then b.Security.Mode = ServiceModel.BasicHttpSecurityMode.Transport
        Return b
    End Function

    ' Deletes the copy of a file or folder kept in the secondary archive folder.
    Public Sub DeleteFileFromSecondaryFolder(ByVal fileOrFolder As String)
        ' Does nothing when no secondary folder is configured or the argument is empty.
        Dim secondary = EBookArchieveSecondaryFolder
        If String.IsNullOrEmpty(secondary) OrElse String.IsNullOrEmpty(fileOrFolder) Then Return
        ' The trailing separator is trimmed so GetFileName returns the folder's own name. For
        ' example, C:\A\book\ becomes "book" and the target is <secondary>\book.
        Dim target = Path.Combine(secondary, Path.GetFileName(fileOrFolder.TrimEnd(Path.DirectorySeparatorChar, "\"c)))
        If File.Exists(target) Then File.Delete(target)
        ' Both checks run, so the name is removed whether it is a file or a folder; the folder is
        ' removed with its contents.
        If Directory.Exists(target) Then Directory.Delete(target, True)
    End Sub

    Public Function SaveEDefterStoredProcedures(ByRef errorMessage As String) As Boolean
        Throw New NotImplementedException()
    End Function

    ' Renders the HTML file (a book or berat shown through its XSLT) into a PDF of the same name beside it; returns its path.
    Public Function GetPDF_FromHTML(ByVal htmlFile As String) As String
        ' For example, C:\x\book.html gives C:\x\book.pdf.
        Dim pdfFile As String = Path.ChangeExtension(htmlFile, ".pdf")
        ' The resolver is assigned only when none is set, so the first one stays for the whole
        ' process.
        If PdfSharp.Fonts.GlobalFontSettings.FontResolver Is Nothing Then PdfSharp.Fonts.GlobalFontSettings.FontResolver = New PdfFontResolver()
        ' Landscape, so that the wide line tables of a book fit the page.
        Dim config As New TheArtOfDev.HtmlRenderer.PdfSharp.PdfGenerateConfig With {.PageSize = PdfSharp.PageSize.A4, .PageOrientation = PdfSharp.PageOrientation.Landscape}
        ' A margin of 20 on all four sides.
        config.SetMargins(20)
        ' The whole HTML file is read as one string before rendering.
        Using pdf = TheArtOfDev.HtmlRenderer.PdfSharp.PdfGenerator.GeneratePdf(File.ReadAllText(htmlFile), config)
            pdf.Save(pdfFile)
        End Using
        Return pdfFile
    End Function
#End Region

#Region "Files and XML"
    ' The folder of the XSLT files that show a book or a berat as HTML.
    Public ReadOnly Property XsltPath As String
        Get
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XSLT")
        End Get
    End Property

    ' Reads XML with DTDs and external entities switched off: from a file path, or from the text
    ' itself when isFile is False.
    Private Function SafeLoad(ByVal reader As TextReader, ByVal preserveWhitespace As Boolean, Optional ByVal baseUri As String = "") As XmlDocument
        ' With DtdProcessing.Prohibit, any DOCTYPE makes the reader throw an XmlException rather
        ' than skip it. A null resolver on both the reader and the document stops external
        ' resources from being fetched.
        Dim settings As New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}
        Dim doc As New XmlDocument With {.XmlResolver = Nothing, .PreserveWhitespace = preserveWhitespace}
        ' baseUri gives relative references and error messages a location; text input passes "".
        Using x = XmlReader.Create(reader, settings, baseUri)
            doc.Load(x)
        End Using
        Return doc
    End Function

    ' Reads an XML file with DTDs and external entities switched off.
    Public Function XEEInjectionPrevention(ByVal fileName As String, Optional ByVal preserveWhitespace As Boolean = False) As XmlDocument
        ' With detectEncoding True the BOM chooses the encoding, otherwise UTF-8 is used. Because
        ' a TextReader is passed on, the encoding named in the XML declaration is not applied.
        Using r As New StreamReader(fileName, True)
            Return SafeLoad(r, preserveWhitespace, New Uri(Path.GetFullPath(fileName)).AbsoluteUri)
        End Using
    End Function

    Public Function XEEInjectionPrevention(ByVal stream As Stream) As XmlDocument
        ' Disposing the StreamReader also closes the caller's stream.
        Using r As New StreamReader(stream, True)
            Return SafeLoad(r, False)
        End Using
    End Function

    ' The same from XML text.
    Public Function LoadSafeXML(ByVal xml As String, ByVal preserveWhitespace As Boolean) As XmlDocument
        Return SafeLoad(New StringReader(xml), preserveWhitespace)
    End Function

    Public Function LoadSafeXMLFile(ByVal fileName As String, Optional ByVal preserveWhitespace As Boolean = False) As XmlDocument
        Return XEEInjectionPrevention(fileName, preserveWhitespace)
    End Function

    ' Extracts a zip into a folder (beside the zip when none is given) and returns the file names.
    Public Function UnCompressFile(ByVal zipPath As String, ByVal targetFolder As String, Optional ByVal overwrite As Boolean = True) As List(Of String)
        ' An empty or Nothing target means the folder that holds the zip.
        If String.IsNullOrEmpty(targetFolder) Then targetFolder = Path.GetDirectoryName(Path.GetFullPath(zipPath))
        Dim names As New List(Of String)
        Using zip = ZipFile.Read(zipPath)
            For Each e In zip
                ' With overwrite False, existing files are kept, yet their names are still added
                ' to the returned list.
                ExtractWithEntryOverwritePrevention(targetFolder, e, If(overwrite, ExtractExistingFileAction.OverwriteSilently, ExtractExistingFileAction.DoNotOverwrite))
                names.Add(Path.Combine(targetFolder, e.FileName))
            Next
        End Using
        Return names
    End Function

    ' Extracts one entry, refusing a name that would land outside the target folder.
    Public Sub ExtractWithEntryOverwritePrevention(ByVal targetFolder As String, ByVal entry As ZipEntry, ByVal action As ExtractExistingFileAction)
        ' Both paths are made absolute before comparison. For example, an entry "..\x.txt" under
        ' C:\t resolves to C:\x.txt, which does not start with C:\t, so an IOException is raised
        ' and nothing further is extracted.
        Dim root = Path.GetFullPath(targetFolder)
        Dim full = Path.GetFullPath(Path.Combine(root, entry.FileName))
        If Not full.StartsWith(root, StringComparison.OrdinalIgnoreCase) Then Throw New IOException("Geçersiz arşiv içeriği: " & entry.FileName)
        ' Extraction targets the root folder; the library places the entry under it by its own
        ' name.
        entry.Extract(root, action)
    End Sub
#End Region

    ' True for periods from January 2019 on, which need the report berat (defter raporu).
    Public Function YevmiyeDonemi_201901_Ve_Sonrasi_Mi(ByVal year As Integer, ByVal month As Integer) As Boolean
        ' Only the year decides, whatever the month: 2018/12 gives False and 2019/1 gives True.
        Return year > 2018
    End Function

    Public Function YevmiyeDonemi_201901_Ve_Sonrasi_Mi(ByVal periodStart As Defter.glDate) As Boolean
        ' A Nothing period start gives False.
        Return periodStart IsNot Nothing AndAlso YevmiyeDonemi_201901_Ve_Sonrasi_Mi(periodStart.Year, periodStart.Month)
    End Function

    Public Function GetMonthString(ByVal month As Integer) As String
        ' Turkish month names by number, for example 1 gives "Ocak". A number outside the
        ' calendar's range throws ArgumentOutOfRangeException.
        Return Globalization.CultureInfo.GetCultureInfo("tr-TR").DateTimeFormat.GetMonthName(month)
    End Function

    ''' <summary>
    ''' Whether the master SIN has an SNote column; it is checked once and then cached for the
    ''' process.
    ''' </summary>
    Private _sinHasSNote As Boolean?

    ' The SIN insert that fits the master table: with SNote where the table has it.
    Public Function GetInsertQueryForSIN(Optional ByVal queryWithSNote As String = Nothing, Optional ByVal queryWithoutSNote As String = Nothing) As String
        If Not _sinHasSNote.HasValue Then
            Try
                ' WHERE 1=2 with SchemaOnly reads the columns without any rows. A failure counts
                ' as no SNote, and that answer is cached too.
                _sinHasSNote = MasterDal.GetDataTable("SELECT * FROM SIN WHERE 1=2", "SIN", DAL.OpenTableOptions.SchemaOnly).Columns.Contains("SNote")
            Catch
                _sinHasSNote = False
            End Try
        End If
        ' Caller-supplied queries take precedence over the defaults. The default insert with SNote
        ' writes it as ''.
        If _sinHasSNote.Value Then
            Return If(queryWithSNote, "INSERT INTO SIN (SSection,SEntry,SValue,SNote) VALUES (@SSection,@SEntry,@SValue,'')")
        End If
        Return If(queryWithoutSNote, "INSERT INTO SIN (SSection,SEntry,SValue) VALUES (@SSection,@SEntry,@SValue)")
    End Function

End Module
