' Builds the ledger-archive tree, switches the product version stored in the executable's
' configuration, and runs unattended batch jobs driven by command-line arguments. PopulateFolder
' walks a directory recursively. It relies on three helpers that split an upper-cased file name on
' hyphens and shift their indexes by one when the first part is "GIB". The archive event handlers
' and RePopulateMenu rebuild the tree through PopulateDefterArsiv. The product-version methods
' read and write "ProductSeries" and "ApplicationName" in the exe configuration and then rewrite
' connection strings. ExecuteBatchOperations authenticates from arguments 2–5, prepares the
' connections, and then dispatches on the action letter in argument 1, ending the process with
' distinct exit codes.
Imports Link.Common.Utils.Classes
Imports Link.Common.Controls
Imports Link.Genel.eDefter.Utils
Imports Link.Common.Metabase.KeyBasedAccess.Attributes
Imports Link.Common.Metabase.XApi
Imports System.Xml
Imports System.Configuration
Imports log4net
Imports System.IO
Imports System.Reflection
Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Link.Common.Data
Imports Link.Common.Security
Imports Link.Genel.eDefter.Utils.Enums
Imports Link.Common.Utils.Enums
Imports System.Security.Principal
Imports System.DirectoryServices.AccountManagement
Imports Infragistics.Win.UltraWinExplorerBar
Imports Ionic.Zip
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinEditors

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Defter Arşivleme Methodları "
#Region " PopulateFolder "
    ''' <summary>
    ''' Recursively fills parentNode, whose Tag must hold a directory path. Subfolders are added
    ''' first, each filled by its own call, and then the folder's .xml and .zip files are added as
    ''' leaf nodes. A file becomes a node only when its name identifies the current entity. For
    ''' example, with the identifier 1234567890, the file "1234567890-201401-KB-000001.zip" splits
    ''' into four parts, and part 0 matches. "GIB-1234567890-201401-KB-000001.xml" matches through
    ''' part 1.
    ''' </summary>
    Private Sub PopulateFolder(ByVal parentNode As UltraTreeNode)
        Dim sFullDefterPath As String = parentNode.Tag.ToString
        Dim sDefterName As String
        Dim nodDefter As UltraTreeNode
        Dim originalFolderPattern() As String
        Dim originalEntityIdentifier As String
        originalEntityIdentifier = Generics.JournalObject.Entity_Information.XbrlIdentifier
        Dim allFiles As ArrayList = New ArrayList()
        Dim file, dirName As String

        ' Keys are file names without extension, so the same ledger saved as both .xml and .zip
        ' gets only one node.
        Dim defterNameHash As New Hashtable()
        ' Check-out folder exists
        If Not Directory.Exists(sFullDefterPath) Then Return

        ' Add directories at this level.
        Dim directoryName As String
        ' Folder nodes use the full directory path as both key and Tag. A subfolder that ends up
        ' with no children removes itself at the end of its own call.
        For Each directoryName In Directory.GetDirectories(sFullDefterPath)
            dirName = Path.GetFileName(directoryName)
            nodDefter = parentNode.Nodes.Add(directoryName, dirName)
            nodDefter.Override.ImageSize = New System.Drawing.Size(16, 16)
            nodDefter.Override.NodeAppearance.Image = My.Resources.Folder32
            nodDefter.Tag = directoryName
            PopulateFolder(nodDefter)
        Next

        allFiles.AddRange(Directory.GetFiles(sFullDefterPath, "*.xml"))

        allFiles.AddRange(Directory.GetFiles(sFullDefterPath, "*.zip"))
        ' Sorting the combined list puts "X.xml" before "X.zip" in the same folder, because "x"
        ' sorts before "z". The .xml copy is therefore the one kept by the duplicate check below.
        allFiles.Sort()


        For Each file In allFiles
            sDefterName = Path.GetFileNameWithoutExtension(file)

            Try
                ' Hashtable.Add throws on a key it already holds; the catch turns that into
                ' skipping the duplicate file.
                defterNameHash.Add(sDefterName, sDefterName)
            Catch
                Continue For
            End Try

            ' The name is upper-cased before splitting, so the entity identifier only matches if
            ' it is stored in upper case.
            originalFolderPattern = sDefterName.ToUpper.Split("-"c)
            If Not DefterBelongsToEntity(originalFolderPattern, originalEntityIdentifier) Then Continue For

            ' Node keys are full file paths; a path already present under this parent is not added
            ' twice.
            If parentNode.Nodes.Exists(file) Then Continue For
            nodDefter = parentNode.Nodes.Add(file, sDefterName)

            ' Icons and the 16x16 size are applied only when the folder holds at most 1000
            ' .xml/.zip files. In larger folders the nodes keep the tree's default appearance.
            If allFiles.Count <= 1000 Then
                nodDefter.Override.ImageSize = New System.Drawing.Size(16, 16)
                ' The berat check runs before the report check, so a node gets exactly one of the
                ' three images.
                If IsBerat(originalFolderPattern) Then
                    nodDefter.Override.NodeAppearance.Image = My.Resources.berat
                Else
                    If IsDefterRaporBerati(originalFolderPattern) Then
                        nodDefter.Override.NodeAppearance.Image = My.Resources.aylikmizan
                    Else
                        nodDefter.Override.NodeAppearance.Image = My.Resources.defter
                    End If
                End If

            End If
            ' File nodes carry the full file path in Tag, while folder nodes carry the directory
            ' path.
            nodDefter.Tag = file

        Next

        ' Applies to whatever node was passed in, so a top-level archive node with no matching
        ' folders or files is also removed.
        If parentNode.Nodes.Count = 0 Then parentNode.Remove()
    End Sub
    ''' <summary>
    ''' Needs at least four hyphen-separated parts. The type code sits at index 3 after a "GIB"
    ''' prefix and at index 2 otherwise. It counts as a berat when it is exactly two characters and
    ''' the second is "B". For example, "KB" returns True, while "K" or "KBX" returns False.
    ''' </summary>
    Private Function IsBerat(ByVal defterNamePatterns() As String) As Boolean
        If defterNamePatterns.Length < 4 Then Return False
        Dim shift As Integer
        If String.Compare(defterNamePatterns(0), "GIB", True) = 0 Then
            shift = 3
        Else
            shift = 2
        End If

        If (defterNamePatterns(shift).Length = 2) AndAlso (defterNamePatterns(shift).Substring(1) = "B") Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same layout rule as IsBerat, but the second character of the two-character type code must be
    ''' "R".
    ''' </summary>
    Private Function IsDefterRaporBerati(ByVal defterNamePatterns() As String) As Boolean
        If defterNamePatterns.Length < 4 Then Return False
        Dim shift As Integer
        If String.Compare(defterNamePatterns(0), "GIB", True) = 0 Then
            shift = 3
        Else
            shift = 2
        End If

        If (defterNamePatterns(shift).Length = 2) AndAlso (defterNamePatterns(shift).Substring(1) = "R") Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Also rejects names with fewer than four parts. The identifier is taken from index 1 after a
    ''' "GIB" prefix and from index 0 otherwise, and it is compared case-sensitively with
    ''' entityIdentifier.
    ''' </summary>
    Private Function DefterBelongsToEntity(ByVal defterNamePatterns() As String, ByVal entityIdentifier As String) As Boolean
        If defterNamePatterns.Length < 4 Then Return False
        Dim shift As Integer
        If String.Compare(defterNamePatterns(0), "GIB", True) = 0 Then
            shift = 1
        Else
            shift = 0
        End If

        If defterNamePatterns(shift) = entityIdentifier Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region


    ''' <summary>
    ''' The created, archived and deleted handlers each rebuild the whole archive tree rather than
    ''' updating a single node.
    ''' </summary>
    Private Sub OnEDefterOlusturuldu(ByVal sender As Object, ByVal e As System.EventArgs)
        PopulateDefterArsiv()
    End Sub
    Private Sub OnEDefterArsivlendi(ByVal sender As Object, ByVal e As System.EventArgs)
        PopulateDefterArsiv()
    End Sub


    Private Sub OnEDefterSilindi(ByVal sender As Object, ByVal e As System.EventArgs)
        PopulateDefterArsiv()
    End Sub

#End Region

    ''' <summary>
    ''' Order matters: menu items and archive nodes must exist before authorization is applied to
    ''' them. The saved expand state for MasterDbUser is restored last, onto the final tree.
    ''' </summary>
    Private Sub RePopulateMenu()
        menuTreeAdmin.RePopulate(tbmMain)
        PopulateDefterArsiv()

        AuthorizeMenuItems(Nothing)
        AuthorizeMenuItemsOnEDefterProcess()
        menuTreeAdmin.LoadExpandState(MasterDbUser)
    End Sub
    ''' <summary>
    ''' The dock layout is saved first, so it is written even when license release is skipped below.
    ''' Any exception is shown to the user in a message box instead of stopping the close.
    ''' </summary>
    Private Sub CloseMainForm()

        Try

            dmMain.SaveAsXML(Common.Utils.Generics.SysPath("Script") & "\dmmain.xml")

            ' A set fiscal-year start whose year is before 2014 skips product logout and client
            ' release.
            If (Not IsNothing(JournalObject.Entity_Information.FiscalYearStart)) AndAlso (JournalObject.Entity_Information.FiscalYearStart.Year < 2014) Then Return


            ' Set when the form is closing during startup, for example after a product-version
            ' change, so no license logout or release is attempted.
            If isFormClosingOnStart Then
                Return
            End If
            _licenseManager.LogoutProduct()
            _licenseManager.ClientRelease()

        Catch ex As Exception
            LinkMessageBox.Show(ex.ToString, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The logger is always obtained, but it is configured from log4net.xml in ConfigPath only when
    ''' the "enableLog4Net" app setting is exactly "1". A missing key or any other value leaves
    ''' log4net unconfigured.
    ''' </summary>
    Private Sub AcitivateSignatureLogging()
        Dim enabledLog4NetValue As KeyValueConfigurationElement = Common.Utils.Generics.Config.AppSettings.Settings("enableLog4Net")
        Dim sPath As String = ConfigPath

        Logger = log4net.LogManager.GetLogger(GetType(frmMain))

        If (Not enabledLog4NetValue Is Nothing AndAlso enabledLog4NetValue.Value = "1") Then
            Dim fi As FileInfo = New FileInfo(Path.Combine(sPath, "log4net.xml"))

            log4net.Config.XmlConfigurator.Configure(fi)

            If Logger.IsDebugEnabled Then Logger.Debug("Log4Net aktive edildi!")
        End If
    End Sub

    'Product Version ile ilgili eklemeler yapıldı.

#Region " Product Version Selection "

    ''' <summary>
    ''' GetProductId reads ProductSeries from the exe configuration, so a missing or empty value
    ''' still opens the dialog even when bByPass is True.
    ''' </summary>
    Private Sub Change_YNSProductID(ByVal bByPass As Boolean)
        ' With bByPass a product id already set in the configuration is kept as it is.
        If bByPass AndAlso Not String.IsNullOrEmpty(GetProductId()) Then Return
        Change_YNSProductID()
    End Sub
    ''' <summary>
    ''' The dialog is pre-filled with the product list and the current ProductSeries. Cancel changes
    ''' nothing. OK stores the choice, tells the user to restart, and shuts the application down.
    ''' </summary>
    Private Sub Change_YNSProductID()
        Dim frmProductVersion As New frmUygulamaSurumu
        FillCombo_WithProductIDs(frmProductVersion.cboUygulamaSurumu)
        frmProductVersion.StartPosition = FormStartPosition.CenterScreen
        frmProductVersion.ShowInTaskbar = False
        frmProductVersion.ProductID = GetProductId()

        If frmProductVersion.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            YNS_ProductIDChanged(frmProductVersion.ProductIDValue)
            LinkMessageBox.Show("Uygulama sürümü değiştirildi. Lütfen e-Defter uygulamasını yeniden başlatın!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Application.Exit returns after asking the forms to close, so the flag set next is
            ' still seen by the closing code. CloseMainForm then skips license release.
            Application.Exit()
            isFormClosingOnStart = True
            Return
        End If
    End Sub

    ''' <summary>
    ''' Reopens the running executable's configuration file from disk and writes the id to
    ''' ApplicationName, adding the key if needed. It mirrors the value into the in-memory
    ''' Generics.Config only when that key already exists there. It then derives ProductSeries,
    ''' saves, updates connection strings from the id, and encrypts the configuration last.
    ''' </summary>
    <System.Security.Permissions.PermissionSet(Security.Permissions.SecurityAction.Demand, Name:="Execution, UnmanagedCode")>
    Private Sub YNS_ProductIDChanged(ByVal prdctId As String)
        Dim myElement As KeyValueConfigurationElement
        Dim nodeName As String
        Dim pVersion As String
        Dim myConfig As Configuration
        myConfig = ConfigurationManager.OpenExeConfiguration(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe")
        myElement = myConfig.AppSettings.Settings("ApplicationName")
        If myElement Is Nothing Then
            myConfig.AppSettings.Settings.Add("ApplicationName", prdctId)
        Else
            myConfig.AppSettings.Settings("ApplicationName").Value = prdctId
        End If
        If Common.Utils.Generics.Config.AppSettings.Settings("ApplicationName") IsNot Nothing Then
            Common.Utils.Generics.Config.AppSettings.Settings("ApplicationName").Value = prdctId
        End If
        nodeName = "ProductSeries"
        pVersion = ExtensionObject.GetLatestElementOfProductId
        ' For ids of 11 or more characters, ProductSeries is "0" plus the character at index 8
        ' plus the two at indexes 9–10. For example, "ABCDEFGHX12" gives "0X12". Shorter ids keep
        ' the value returned by GetLatestElementOfProductId.
        If prdctId.Length >= 11 Then
            Dim versionType As String
            Dim productVersion As String

            versionType = prdctId.Substring(8, 1)
            productVersion = prdctId.Substring(9, 2)
            pVersion = String.Format("0{0}{1}", versionType, productVersion)
        End If
        myElement = myConfig.AppSettings.Settings(nodeName)
        If myElement Is Nothing Then
            myConfig.AppSettings.Settings.Add(nodeName, pVersion)
        Else
            myConfig.AppSettings.Settings(nodeName).Value = pVersion
        End If
        ' The configuration is saved before the connection strings change. The masterconn data
        ' source and catalog and the weakconn data source are all derived from the same id.
        myConfig.Save()
        'Connection string ProductId'ye göre değiştiriliyor.
        Common.Utils.Generics.ChangeConnectionStringSetting("masterconn", Common.Utils.Generics.ConnectionStringSectionType.MasterDbDatasource, prdctId, True)
        Common.Utils.Generics.ChangeConnectionStringSetting("masterconn", Common.Utils.Generics.ConnectionStringSectionType.MasterDbCatalog, prdctId, True)
        Common.Utils.Generics.ChangeConnectionStringSetting("weakconn", Common.Utils.Generics.ConnectionStringSectionType.MasterDbDatasource, prdctId, True)
        EncryptAppConfig()
    End Sub
    Private Function GetProductIDs_XML() As XmlDocument
        Return ExtensionObject.GetProductIdDocument()
    End Function

    ''' <summary>
    ''' Each child of the product document's root becomes one item, with the "ID" attribute as value
    ''' and "Name" as display text. Every child must carry both attributes.
    ''' </summary>
    Private Sub FillCombo_WithProductIDs(ByVal cmbPrdctId As Common.Controls.WinEditors.WinComboEditor)
        Dim xdoc As XmlDocument = GetProductIDs_XML()
        For Each prdct As XmlNode In xdoc.DocumentElement.ChildNodes
            cmbPrdctId.Items.Add(New ValueListItem(prdct.Attributes.ItemOf("ID").InnerText, prdct.Attributes.ItemOf("Name").InnerText))
        Next
    End Sub

    ''' <summary>
    ''' The login form's change writes the received id to ProductSeries unchanged and saves. It does
    ''' not touch ApplicationName or the connection strings.
    ''' </summary>
    <System.Security.Permissions.PermissionSet(Security.Permissions.SecurityAction.Demand, Name:="Execution, UnmanagedCode")>
    Private Sub frmLogin_ProductIdChanged(ByVal prdctId As String) Handles frmLogin.ProductIdChanged
        Dim myElement As KeyValueConfigurationElement
        Dim nodeName As String
        Dim myConfig As Configuration
        myConfig = ConfigurationManager.OpenExeConfiguration(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe")
        nodeName = "ProductSeries"
        myElement = myConfig.AppSettings.Settings(nodeName)
        If myElement Is Nothing Then
            myConfig.AppSettings.Settings.Add(nodeName, prdctId)
        Else
            myConfig.AppSettings.Settings(nodeName).Value = prdctId
        End If
        myConfig.Save()
    End Sub

    ''' <summary>
    ''' Fills the login form's combo from the same product document used by the version dialog.
    ''' </summary>
    Private Sub frmLogin_ProductIdItemsRequested(ByVal cmbPrdctId As Common.Controls.WinEditors.WinComboEditor) Handles frmLogin.ProductIdItemsRequested
        FillCombo_WithProductIDs(cmbPrdctId)
    End Sub

    ''' <summary>
    ''' Reads the file on every call, so it sees values saved by the methods above. It returns an
    ''' empty string when ProductSeries is absent.
    ''' </summary>
    <System.Security.Permissions.PermissionSet(Security.Permissions.SecurityAction.Demand, Name:="Execution, UnmanagedCode")>
    Private Function GetProductId() As String
        Dim prdctId As String = String.Empty
        Dim myElement As KeyValueConfigurationElement
        Dim nodeName As String
        Dim myConfig As Configuration
        myConfig = ConfigurationManager.OpenExeConfiguration(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe")
        nodeName = "ProductSeries"
        myElement = myConfig.AppSettings.Settings(nodeName)
        If Not myElement Is Nothing Then
            prdctId = myElement.Value.ToString
        End If
        Return prdctId
    End Function

#End Region

#Region " ExecuteBatchOperations"
    ''' <summary>
    ''' Arguments used: index 1 is the action letter, 2 the company database user, 3 the database, 4
    ''' the user name, 5 an optional password, and 6–7 an optional year and period for "M". Index 1
    ''' must exist. With exactly two arguments, authentication is skipped and the action runs with
    ''' no password.
    ''' </summary>
    Private Sub ExecuteBatchOperations(ByVal cmdLineArgs As String())
        Dim batchAction As String = cmdLineArgs(1)
        Dim sDbUser As String = String.Empty
        Dim sDatabase As String = String.Empty
        Dim sUser As String = String.Empty
        Dim securePassword As System.Security.SecureString = Nothing

        If cmdLineArgs.Length >= 3 Then

            AcitivateSignatureLogging()

            ' Three or four arguments are not enough to authenticate, so the process ends with
            ' code 101.
            If cmdLineArgs.Length < 5 Then
                Logger.Error("Uygulama başlatılamadı... Eksik komut satırı parametresi!")
                Environment.Exit(101)
                isFormClosingAfterSilentProcess = True
                Return
            End If

            Dim userAuthentication As Boolean

            userAuthentication = True
            sDbUser = cmdLineArgs(2)
            sDatabase = cmdLineArgs(3)
            sUser = cmdLineArgs(4)
            ' Without a password argument, an empty secure string is used.
            If cmdLineArgs.Length > 5 Then
                securePassword = GeneralSecurity.GetSecureString(cmdLineArgs(5))
            Else
                securePassword = New System.Security.SecureString()
            End If

            Try

                ' The eLedger build takes the master name, user and password from the application
                ' name. The eBook build uses a fixed master catalog and first tests the company
                ' connection.
                If EBookApplication = EBookApplicationType.eLedger Then
                    'solar_eyaklasim veya softway_eyaklasim
                    Common.Utils.Generics.MasterDbName = Common.Utils.Generics.ApplicationName
                    'solar_eyaklasim veya softway_eyaklasim
                    Common.Utils.Generics.MasterDbUser = Common.Utils.Generics.ApplicationName
                    Common.Utils.Generics.MasterDbPassword = "PS" + Common.Utils.Generics.ApplicationName.Substring(2)
                ElseIf EBookApplication = EBookApplicationType.eBook Then
                    Common.Utils.Generics.MasterDbName = "SOLAR6"
                    Common.Utils.Generics.MasterDbUser = "SOLAR6"
                    Set_SolarMaster_Encrypted()
                    ' The company user is sDbUser without its first two characters; for example,
                    ' "AB1234" gives "1234". An sDbUser shorter than two characters throws, and
                    ' the outer catch then exits with 101.
                    Common.Utils.Generics.ChangeConnectionStringSetting("userconn", Common.Utils.Generics.ConnectionStringSectionType.MasterDbCatalog, sDbUser, False)
                    Common.Utils.Generics.ChangeConnectionStringSetting("userconn", Common.Utils.Generics.ConnectionStringSectionType.MasterDbDatasource, sDbUser, False)
                    Common.Utils.Generics.ChangeConnectionStringSetting("userconn", Common.Utils.Generics.ConnectionStringSectionType.MasterDbUser, sDbUser.Substring(2), False)
                    Try
                        Logger.Debug("MuhasebeDal.TestConnection")
                        Generics.MuhasebeDal = Nothing
                        Generics.MuhasebeDal.TestConnection()

                    Catch exTbl As Exception
                        Logger.Error("MuhasebeDal.TestConnection Fail" + Microsoft.VisualBasic.vbCrLf + exTbl.ToString)
                        ' Only this exact message opens the password form. Any other failure, or a
                        ' failed retest after the form, is logged, and setup continues.
                        If exTbl.Message = "Şirket veritabanına bağlanılamadı" Then
                            Dim frmSolarPwd As frmSolarPwd
                            Dim dal As New DAL(ConnectionTypes.MasterDbConnection, False, False, False)
                            Dim connectionStringValues = New SqlConnectionStringBuilder(dal.ConnectionString)
                            frmSolarPwd = New frmSolarPwd(1, connectionStringValues.UserID)
                            frmSolarPwd.StartPosition = FormStartPosition.CenterScreen
                            frmSolarPwd.ShowInTaskbar = False
                            frmSolarPwd._RunSilent = True
                            If frmSolarPwd.ShowDialog = Windows.Forms.DialogResult.OK Then
                                Try
                                    Generics.MuhasebeDal = Nothing
                                    Generics.MuhasebeDal.TestConnection()
                                Catch ex2 As Exception
                                    Logger.Error("MuhasebeDal.TestConnectionEx2 Fail" + Microsoft.VisualBasic.vbCrLf + ex2.ToString)
                                End Try
                            End If
                        End If
                    End Try

                    ' The master name and user are set again after the company test, and the
                    ' master password is read from the master DAL's own connection string after
                    ' its test.
                    Common.Utils.Generics.MasterDbName = "SOLAR6"
                    Common.Utils.Generics.MasterDbUser = "SOLAR6"

                    Generics.MasterDal.TestConnection()
                    Dim connStr = New SqlConnectionStringBuilder(Generics.MasterDal.ConnectionString)
                    Common.Utils.Generics.MasterDbPassword = connStr.Password
                End If

                Generics.Logger.Debug("UpdateTableVersions byPassed")
                Generics.Logger.Debug("RuleProvider")
                Common.Security.Generics.RuleProvider = Microsoft.Practices.EnterpriseLibrary.Security.AuthorizationFactory.GetAuthorizationProvider()
                Generics.Logger.Debug("FireWall")

                '------LDAP Kullanılıyorsa buna göre Kullanıcı sorgulanır.----------

                userAuthentication = AuthenticateUser(sUser, securePassword)
                If userAuthentication Then

                    '------LDAP devre disi ise------
                    If Not Generics.UseActiveDirectoryAuthentication Then
                        ' The password is rebuilt from the argument for
                        ' CreateUser_AfterAuthentication and cleared when that fails.
                        If (cmdLineArgs.Length > 5) Then
                            securePassword = GeneralSecurity.GetSecureString(cmdLineArgs(5))
                        Else
                            securePassword = New System.Security.SecureString()
                        End If
                        ' Copy gives the call its own instance, so the local password stays usable
                        ' for the batch actions below.
                        userAuthentication = CreateUser_AfterAuthentication(sUser, securePassword.Copy(), "", True)
                        If Not userAuthentication Then GeneralSecurity.UnSetSecureString(securePassword)
                        If Not userAuthentication Then
                            Logger.Error("Kullanıcı yetkilendirmesi tamamlanamadığından uygulama başlatılamadı... Hatalı kullanıcı adı ya da şifre!")
                            ' Returns without an exit code, and no action runs.
                            Return

                        Else
                            ' The principal is cached under the upper-cased user name, so later
                            ' lookups are case-insensitive.
                            Common.Security.Generics.Principal = FireWall.createPrincipal(sUser)
                            Common.Security.Generics.UserNameVersusPrincipalDictionary(sUser.ToUpperInvariant) = Common.Security.Generics.Principal
                        End If
                        '------LDAP kullaniliyorsa------
                    Else
                        Dim sMessage As String = String.Empty
                        ' With directory authentication, the ERP check must succeed. Then the
                        ' paired ERP user id and password kept in Generics, not the command-line
                        ' password, are used to set up the user.
                        Dim AuthenticatedUser As Boolean = AuthenticatedUser_ERPCheck(sUser, sMessage)
                        'Kullanıcı adı ve şifremiz doğru ise
                        If AuthenticatedUser Then
                            'kullanıcıyı atamalıyız
                            Dim bSucces As Boolean = CreateUser_AfterAuthentication(Generics.ERPUserID_Paired, Generics.ERPPadw_Crypted, sMessage, False)
                            If bSucces = False Then

                                Generics.Logger.Error("ActiveDirectory - ERP Kullanıcı yetkileri atanamadı. Hata Açıklaması : " & sMessage)
                                GeneralSecurity.UnSetSecureString(securePassword)
                                Environment.Exit(101)
                                isFormClosingAfterSilentProcess = True
                                Return
                            End If
                        Else
                            'Kullanici adi ve/veya paroal hatalidir. ERP kontrolunde!
                            Generics.Logger.Error("ActiveDirectory - ERP Kullanıcısı doğrulanamadı. Hata Açıklaması : " & sMessage)
                            GeneralSecurity.UnSetSecureString(securePassword)
                            Environment.Exit(101)
                            isFormClosingAfterSilentProcess = True
                            Return
                        End If

                    End If



                    '------------------------------------------------------------------------------
                    Generics.Logger.Debug("ExtensionObject")
                    ' Reached only after either branch succeeds; the company database is selected
                    ' before LoadOperations runs.
                    Generics.ExtensionObject.SetCompanyDb(sDbUser, sDatabase)
                    Generics.Logger.Debug("ChangeConnectionStringSetting")
                    Common.Utils.Generics.ChangeConnectionStringSetting("userconn", Common.Utils.Generics.ConnectionStringSectionType.MasterDbDatasource, sDbUser, False)
                Else
                    ' Returns without an exit code, and LoadOperations and the action are skipped.
                    Generics.Logger.Error("Uygulama başlatılamadı... Kullanıcı bilgileri doğrulanamadı!")
                    Return
                End If
                Generics.Logger.Debug("LoadOperations")
                LoadOperations()

            Catch ex As Exception
                ' Any exception during setup is logged, the password is cleared, and the process
                ' ends with code 101.
                Logger.Error("Uygulama başlatılamadı! Hata: " + Microsoft.VisualBasic.vbCrLf + ex.ToString)
                GeneralSecurity.UnSetSecureString(securePassword)
                Environment.Exit(101)
                isFormClosingAfterSilentProcess = True
                Return

            End Try

        End If
        ' Exit codes: 101 for setup failure or an already running silent process, 102 for "E", 111
        ' and 211 for "M" success and failure, and 298 for any other letter, including an empty
        ' one. "R", "G" and "B" return normally.
        Select Case UCase(batchAction)
            Case Is = "R", "G" '//Yalın ya da imzalı olarak rapor üret - Ticaret Sicili Müdürlüğü velileri için (parametre r ya da g)

                ' EDefterSilentProcessRunning keeps a second silent run from starting while one is
                ' active; it is cleared only after the workflow returns.
                If Generics.EDefterSilentProcessRunning Then
                    Environment.Exit(101)
                    isFormClosingAfterSilentProcess = True
                    Return
                End If
                Generics.EDefterSilentProcessRunning = True

                Dim fDefter As New frmDefterWorkFlow
                fDefter.RunSilent = True
                ' The password is converted for the workflow and then cleared from the secure
                ' string. "G" passes True to RunWorkFlow and "R" passes False.
                Generics.CryptedPassword = GeneralSecurity.GetNSecureString(securePassword)
                GeneralSecurity.UnSetSecureString(securePassword)
                fDefter.RunWorkFlow(IIf(UCase(batchAction) = "G", True, False))

                Generics.EDefterSilentProcessRunning = False

            Case Is = "B" 'rollback

                If Generics.EDefterSilentProcessRunning Then
                    Environment.Exit(101)
                    isFormClosingOnStart = True
                    Return
                End If
                Generics.EDefterSilentProcessRunning = True

                Dim fRollback As New frmDefterRollback
                fRollback.RunSilent = True
                ' Same guard and password handoff as the report case, followed by a silent
                ' rollback.
                Generics.CryptedPassword = GeneralSecurity.GetNSecureString(securePassword)
                GeneralSecurity.UnSetSecureString(securePassword)
                fRollback.SilentRollback()

                Generics.EDefterSilentProcessRunning = False

            Case Is = "E" 'debug - error - hata

                Generics.EDefterSilentProcessRunning = False
                Environment.Exit(102)
                isFormClosingOnStart = True
                Return

            Case Is = "M"

                ' The trial-balance action does not use the password, so it is cleared at once.
                GeneralSecurity.UnSetSecureString(securePassword)

                Dim fMizan As New frmMizan
                Dim _Year As Long = -1
                Dim _Period As Long = -1

                ' Both values are used only when more than seven arguments exist and indexes 6 and
                ' 7 are numeric. Otherwise both stay -1 when passed to
                ' SyncBalanceTable_ForTheLastMonth.
                If cmdLineArgs.Length > 7 AndAlso IsNumeric(cmdLineArgs(6)) AndAlso IsNumeric(cmdLineArgs(7)) Then
                    _Year = cmdLineArgs(6)
                    _Period = cmdLineArgs(7)
                End If

                Try
                    ' A failed transfer ends with code 211 and a successful one with 111, so a
                    ' caller can tell them apart.
                    fMizan.SyncBalanceTable_ForTheLastMonth("", _Year, _Period)
                Catch ex As Exception
                    Logger.Debug("Mizan bilgileri aktarılamadı. Hata:" + ex.Message)
                    Environment.Exit(211)
                    isFormClosingOnStart = True
                    Return
                End Try

                Logger.Debug("Mizan bilgileri aktarıldı.")
                Environment.Exit(111)
                isFormClosingOnStart = True
                Return

            Case Else

                Generics.EDefterSilentProcessRunning = False
                Environment.Exit(298)
                isFormClosingOnStart = True
                Return

        End Select
    End Sub
#End Region

End Class
