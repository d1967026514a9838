' Prepares the main form at startup and checks who may use it. It registers the application in the
' master database's APPNAMES table, stores encrypted passwords there and grants read access to a
' restricted database user. It builds the journal, ledger and extension objects and wires their
' events, then hands one license manager to them. It can restart the smart card service and put
' the card driver DLLs in place. It checks user logins either against the domain or against the
' PWD table, and sets up the license check that a timer repeats. Parameters are set on the shared
' Generics.MasterDal_Helper, so each query sets its own values before it runs.
#Region "Imports"

Imports System.Threading
Imports System.IO
Imports Link.Common.Controls.WorkingBox
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabControl
Imports Link.Common.Data
Imports Link.Common.Admin
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports System.ComponentModel
Imports System.Windows.Forms.VisualStyles

Imports System.ServiceProcess

Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Security
Imports System.Web
Imports System.Xml.XPath
Imports System.Xml.Xsl

Imports Infragistics.Documents.Excel
Imports Link.Genel.eDefter.Utils
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinToolbars
Imports Link.Common.Controls
Imports Infragistics.Win.UltraWinExplorerBar
Imports System.Configuration.ConfigurationManager
Imports System.DirectoryServices.AccountManagement
Imports System.Security.Cryptography

Imports Link.Genel.Signature


#End Region

Partial Public Class frmMain
    Inherits Global.System.Windows.Forms.Form

#Region " Variable Declarations "

#Region "Dataview Variables"

#End Region

#End Region

#Region "Form Methods"

#Region " .ctor Helper Methods "

    ''' <summary>
    ''' Application Name'e Göre ApplicationID eşleştirildi.
    ''' </summary>
    Private Function InsertApplicationData() As Boolean

        ' bInsertApplication records whether the base row with ID 0 is missing, so that the same
        ' batch can insert it ahead of this application's own row.
        Dim bInsertApplication As Boolean = False
        Dim AppName As String, AppID As String, AppDesc As String
        Try
            AppName = Generics.Config.AppSettings.Settings("ApplicationName").Value
            AppID = Generics.Config.AppSettings.Settings("ApplicationID").Value
            AppDesc = Generics.Config.AppSettings.Settings("ApplicationDescription").Value

            Dim retval As Integer = 0
            ' The database name is bracket-quoted by QuoteSqlName because it is joined into the
            ' SQL text, while ID goes in as a parameter; the same text is run twice, once for ID 0
            ' and once for AppID.
            Dim sql As String = "SELECT COUNT(*) FROM " & QuoteSqlName(Generics.MasterDbName) & "..APPNAMES WHERE ID = @ID"
            Generics.MasterDal_Helper.Parameters("ID") = "0"
            retval = CInt(Generics.MasterDal_Helper.ExecuteScalar(sql))

            If retval = 0 Then
                bInsertApplication = True
            End If
            Generics.MasterDal_Helper.Parameters("ID") = AppID
            retval = CInt(Generics.MasterDal_Helper.ExecuteScalar(sql))

            ' Only when this application's row is missing is an insert batch built; otherwise the
            ' batch starts empty and only the UPDATE and GRANT statements below run, on every
            ' startup.
            If retval = 0 Then
                Dim dtAppNames As DataTable = Generics.MasterDal.GetDataTable("SELECT * FROM APPNAMES", "APPNAMES", DAL.OpenTableOptions.KeepNoLocks)
                Dim isAutoInc As Boolean = dtAppNames.Columns("ID").AutoIncrement

                dtAppNames = Generics.MasterDal.GetDataTable("SELECT * FROM APPNAMES", "APPNAMES", DAL.OpenTableOptions.KeepNoLocks)
                sql = "USE " & QuoteSqlName(Generics.MasterDbName) & Environment.NewLine
                ' An explicit value can be written to an identity column only while
                ' IDENTITY_INSERT is ON, so the inserts sit between ON and OFF when the ID column
                ' auto-increments.
                If isAutoInc Then sql &= "SET IDENTITY_INSERT APPNAMES ON" & Environment.NewLine
                If bInsertApplication Then sql = sql & "INSERT INTO dbo.APPNAMES (ID, KOD, ACIKLAMA) VALUES (@Base_ID, @Base_KOD, @Base_ACIKLAMA)" & Environment.NewLine

                Generics.MasterDal_Helper.Parameters("Base_ID") = "0"
                Generics.MasterDal_Helper.Parameters("Base_KOD") = "LINK"
                Generics.MasterDal_Helper.Parameters("Base_ACIKLAMA") = "Acme Yazılım Hizmetleri"

                ' VB Split keeps empty pieces, so "a##b##Title" and "a####Title" both give "Title"
                ' as element 2; with fewer than three pieces the whole description is kept.
                Dim strArray As String() = Split(AppDesc, "##")

                If strArray.Length > 2 Then
                    AppDesc = strArray(2)
                End If

                Generics.MasterDal_Helper.Parameters("theAppID") = AppID
                Generics.MasterDal_Helper.Parameters("theAppName") = AppName
                Generics.MasterDal_Helper.Parameters("theAppDesc") = AppDesc

                sql = sql & "INSERT INTO dbo.APPNAMES (ID, KOD, ACIKLAMA) VALUES (@theAppID, @theAppName, @theAppDesc)" & Environment.NewLine
                If isAutoInc Then sql &= "SET IDENTITY_INSERT APPNAMES OFF" & Environment.NewLine
            Else
                sql = String.Empty
            End If

            ' The 100-character cut applies to the description that the VERSION_INFO insert below
            ' receives through theAppDesc.
            If AppDesc.Length > 100 Then
                AppDesc = AppDesc.Substring(0, 100)
            End If
            ' These are set again because parameters persist on the shared helper and the UPDATE
            ' statements need them even when the insert branch above was skipped.
            Generics.MasterDal_Helper.Parameters("Base_ID") = "0"
            Generics.MasterDal_Helper.Parameters("theAppID") = AppID
            ' The passwords go into APP_PATTERN after passing through EncryptText, the master one
            ' on row 0 and the application one on this application's row.
            Generics.MasterDal_Helper.Parameters("MasterDbPassword") = CType(Link.Common.Admin.Tools.EncryptText(Generics.MasterDbPassword), String)
            Generics.MasterDal_Helper.Parameters("ApplicationDbPassword") = CType(Link.Common.Admin.Tools.EncryptText(Generics.ApplicationDbPassword), String)
            Generics.MasterDal_Helper.Parameters("WeakDbUser") = Generics.WeakDbUser
            sql &= "UPDATE APPNAMES SET APP_PATTERN=@MasterDbPassword WHERE ID=@Base_ID" & Environment.NewLine
            sql &= "UPDATE APPNAMES SET APP_PATTERN=@ApplicationDbPassword WHERE ID=@theAppID" & Environment.NewLine

            ' The user name is joined into the text, not passed as a parameter, so it is
            ' bracket-quoted the same way as the database name.
            sql &= "GRANT SELECT ON APPNAMES TO " & QuoteSqlName(Generics.WeakDbUser) & Environment.NewLine
            sql &= "GRANT SELECT ON UDC TO " & QuoteSqlName(Generics.WeakDbUser) & Environment.NewLine
            sql &= "GRANT SELECT ON AuthorizationRules TO " & QuoteSqlName(Generics.WeakDbUser) & Environment.NewLine

            ' The whole batch runs as one call; if any statement fails, the exception goes to the
            ' Catch below and the function returns False.
            Generics.MasterDal_Helper.ExecuteNonQuery(sql)

            Generics.MasterDal_Helper.Parameters("TABLE_NAME") = "METABASESCRIPT"
            ' MAX over no matching rows gives NULL, which arrives as DBNull.Value, so the first
            ' VERSION_INFO row for METABASESCRIPT is written only once.
            Dim VERSIONID As Object = Generics.MasterDal_Helper.ExecuteScalar("SELECT MAX(VERSION_ID) FROM VERSION_INFO WHERE TABLE_NAME=@TABLE_NAME")

            If VERSIONID Is DBNull.Value Then
                Generics.MasterDal_Helper.Parameters("VERSION_ID") = 1
                Generics.MasterDal_Helper.Parameters("TABLE_NAME") = "METABASESCRIPT"
                ' TARIH holds the whole-day part of the OLE Automation date for today, that is,
                ' days counted from 30 Dec 1899.
                Generics.MasterDal_Helper.Parameters("TARIH") = CInt(DateTime.Today.ToOADate)
                Generics.MasterDal_Helper.Parameters("theAppDesc") = AppDesc
                sql = "INSERT INTO VERSION_INFO (VERSION_ID,TABLE_NAME,TARIH,ACIKLAMA) " &
                      "VALUES(@VERSION_ID,@TABLE_NAME,@TARIH,@theAppDesc)"
                Generics.MasterDal_Helper.ExecuteNonQuery(sql)
            End If
        Catch ex As Exception
            ' Any failure in the steps above is shown to the user instead of being thrown, and the
            ' caller sees only False.
            LinkMessageBox.Show(" InsertApplicationData : " & ex.Message & "  ---  Tablo Adı:APPNAMES")
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Wraps a name in square brackets and doubles any closing bracket inside it, so "my]db"
    ''' becomes "[my]]db]" and cannot end the identifier early.
    ''' </summary>
    Private Shared Function QuoteSqlName(ByVal name As String) As String
        Return "[" & Replace(name, "]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Looks for a user table (xtype 'U') with the given name in the database that connType
    ''' reaches; any non-null, non-DBNull scalar counts as found.
    ''' </summary>
    Private Function ExistTableInDB(ByVal ConnType As ConnectionTypes, ByVal TableName As String) As Boolean
        Dim dalHelper As New DALHelper(New DAL(ConnType, False))
        Dim sql As String = "select * from sysobjects where xtype=@xtype and name=@name"
        dalHelper.Parameters("xtype") = "U"
        dalHelper.Parameters("name") = TableName

        Dim result As Object = dalHelper.ExecuteScalar(sql)
        If Not IsDBNull(result) AndAlso result IsNot Nothing Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Counts sysusers rows with the given name in the database of connType; a count above zero
    ''' means the user exists.
    ''' </summary>
    Private Function ExistUserInDB(ByVal connType As ConnectionTypes, ByVal userName As String) As Boolean
        Dim dalHelper As New DALHelper(New DAL(connType, False))
        Dim sql As String = "select COUNT(*) from sysusers where name=@name"
        dalHelper.Parameters("name") = userName

        Dim result As Object = dalHelper.ExecuteScalar(sql)
        If Not IsDBNull(result) AndAlso CType(result, Integer) > 0 Then
            Return True
        End If

        Return False
    End Function

    Private Function TestDBConnection(ByVal userType As ConnectionTypes) As Boolean
        Dim dal As New DAL(userType)
        Return dal.TestConnection()
    End Function

    ''' <summary>
    ''' The window title comes from the third non-empty "##" piece of the description, for example
    ''' "x##y##Title" gives "Title"; otherwise it is the product name and version.
    ''' </summary>
    Private Sub InitializeDefter()
        Dim desc As String = Generics.ApplicationDescription
        Dim strArr As String() = desc.Split(New String() {"##"}, StringSplitOptions.RemoveEmptyEntries)
        If strArr.Length > 2 Then
            Text = strArr(2)
        Else
            Text = String.Concat(Application.ProductName, " ", Application.ProductVersion)
        End If

        ' The application is initialized before the book objects are built, and Script is pointed
        ' at the active path after them.
        Generics.InitializeApplication()

        InitializeBookObjects()

        Generics.SysPath("Script") = CommonDefinitions.ActivePath

        ' Element 0 is the executable path, so a length of 3 or more means at least two real
        ' arguments; the batch work then runs without the UI and the application is told to exit.
        Dim args As String() = System.Environment.GetCommandLineArgs()
        If args.Length >= 3 Then
            runSilent = True
            ExecuteBatchOperations(args)
            Application.Exit()
            isFormClosingAfterSilentProcess = True
        End If
    End Sub

    Private Sub InitializeEsyaApi()

        Generics.Logger.Debug("Initializing esyapi.")

        ' The service restart is attempted only when reinitialize-on-boot is set and the card type
        ' is AKIS; errors are logged and startup continues.
        If Generics.SCardReinitializeOnBoot Then
            If SignatureHelper.CardType = KeyOrSmartCardSignManager.KeyCardType.AKIS Then
                Dim SmartCardSVC As ServiceController = Nothing
                Try
                    Generics.Logger.Debug("AKIS is selected Calling SmartCard service.")
                    Dim errClass As Boolean = False
                    ' Creating a ServiceController does not check that the service exists; reading
                    ' DisplayName does, and throws when it is absent, which is why DisplayName is
                    ' read and assigned back to itself.
                    SmartCardSVC = New ServiceController("Smart Card")
                    If IsNothing(SmartCardSVC) Then
                        errClass = True
                    End If
                    Try
                        errClass = False
                        SmartCardSVC.DisplayName = SmartCardSVC.DisplayName
                    Catch
                        errClass = True
                    End Try

                    If errClass Then
                        errClass = False
                        Generics.Logger.Warn("Service named 'Smart Card' could not be found, calling for service 'SCardSvr'.")
                        SmartCardSVC.Dispose()
                        ' Falls back to the service name SCardSvr when the name "Smart Card" is
                        ' not found.
                        SmartCardSVC = New ServiceController("SCardSvr")
                    End If

                    If IsNothing(SmartCardSVC) Then
                        errClass = True
                    End If
                    Try
                        errClass = False
                        SmartCardSVC.DisplayName = SmartCardSVC.DisplayName
                    Catch
                        errClass = True
                    End Try

                    If errClass Then
                        Generics.Logger.Error("Service named 'SCardSvr' could not be found.")
                        ' Exit Try skips the restart but still runs Finally, so the controller is
                        ' disposed.
                        Exit Try
                    End If

                    Generics.Logger.Debug("SmartCard service is restarting...")
                    ' Stop does not wait for the service to reach the stopped state. The
                    ' two-second sleep gives it time, and Start is issued only once the service
                    ' reports that it has stopped.
                    SmartCardSVC.Stop()

                    ' After the sleep, WaitForStatus blocks until the service reports Stopped.
                    Thread.Sleep(2000)
                    SmartCardSVC.WaitForStatus(ServiceControllerStatus.Stopped)

                    SmartCardSVC.Start()
                    Generics.Logger.Debug("SmartCard service has started successfully.")
                Catch exInitEsyaApi As Exception
                    Generics.Logger.Error("Error occured when restarting SmartCard service. Err:" & vbCrLf & exInitEsyaApi.ToString)
                Finally
                    If SmartCardSVC IsNot Nothing Then SmartCardSVC.Dispose()
                End Try
            Else
                Generics.Logger.Debug("AKIS is not selected.")
            End If
        End If

        ' The DLLs are copied only when missing from the target folder; a 32-bit process copies
        ' only the x86 builds.
        If Not Environment.Is64BitProcess Then
            'dlls copy operations will be done here.
            Try
                If SignatureHelper.CardType = KeyOrSmartCardSignManager.KeyCardType.AKIS Then
                    If Not IO.File.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "akisp11.dll")) Then _
                        IO.File.Copy(Path.Combine(CommonDefinitions.X86Path, "akisp11.dll"), Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "akisp11.dll"), True)
                    If Not IO.File.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "AkisMd.dll")) Then _
                        IO.File.Copy(Path.Combine(CommonDefinitions.X86Path, "AkisMd.dll"), Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "AkisMd.dll"), True)
                    ' System and SystemX86 are the same folder on 32-bit Windows, and the second
                    ' pair of copies runs only when the two differ.
                    If String.Compare(Environment.GetFolderPath(Environment.SpecialFolder.System), Environment.GetFolderPath(Environment.SpecialFolder.SystemX86), True) <> 0 Then
                        If Not IO.File.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.SystemX86), "akisp11.dll")) Then _
                            IO.File.Copy(Path.Combine(CommonDefinitions.X86Path, "akisp11.dll"), Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.SystemX86), "akisp11.dll"), True)
                        If Not IO.File.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.SystemX86), "AkisMd.dll")) Then _
                            IO.File.Copy(Path.Combine(CommonDefinitions.X86Path, "AkisMd.dll"), Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.SystemX86), "AkisMd.dll"), True)
                    End If
                End If

            Catch ex As Exception
                Generics.Logger.Error("e-İmza uygulaması başlatılırken hata oluştu:" & vbCrLf & ex.ToString)
            End Try

        Else

            ' dlls copy operations will be done here.
            Try
                ' A 64-bit process puts the x64 builds into System and the x86 builds into
                ' SystemX86.
                If SignatureHelper.CardType = KeyOrSmartCardSignManager.KeyCardType.AKIS Then
                    If Not IO.File.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "akisp11.dll")) Then _
                        IO.File.Copy(Path.Combine(CommonDefinitions.X64Path, "akisp11.dll"), Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "akisp11.dll"), True)
                    If Not IO.File.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "AkisMd.dll")) Then _
                        IO.File.Copy(Path.Combine(CommonDefinitions.X64Path, "AkisMd.dll"), Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "AkisMd.dll"), True)
                    If String.Compare(Environment.GetFolderPath(Environment.SpecialFolder.System), Environment.GetFolderPath(Environment.SpecialFolder.SystemX86), True) <> 0 Then
                        If Not IO.File.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.SystemX86), "akisp11.dll")) Then _
                            IO.File.Copy(Path.Combine(CommonDefinitions.X86Path, "akisp11.dll"), Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.SystemX86), "akisp11.dll"), True)
                        If Not IO.File.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.SystemX86), "AkisMd.dll")) Then _
                            IO.File.Copy(Path.Combine(CommonDefinitions.X86Path, "AkisMd.dll"), Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.SystemX86), "AkisMd.dll"), True)
                    End If
                End If
            Catch ex As Exception
                Generics.Logger.Error("e-İmza uygulaması başlatılırken hata oluştu:" & vbCrLf & ex.ToString)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Journal and ledger send their events to the same handlers, so each handler must work for
    ''' either sender.
    ''' </summary>
    Private Sub InitializeBookObjects()
        Generics.JournalObject = DefterFactory.CreateJournalObject()
        Generics.LedgerObject = DefterFactory.CreateLedgerObject()
        Generics.ExtensionObject = DefterFactory.CreateExtensionObject()

        AddHandler Generics.JournalObject.EDefterOlusturuldu, AddressOf OnEDefterOlusturuldu
        AddHandler Generics.JournalObject.EDefterArsivlendi, AddressOf OnEDefterArsivlendi
        AddHandler Generics.JournalObject.EDefterSilindi, AddressOf OnEDefterSilindi

        AddHandler Generics.LedgerObject.EDefterOlusturuldu, AddressOf OnEDefterOlusturuldu
        AddHandler Generics.LedgerObject.EDefterArsivlendi, AddressOf OnEDefterArsivlendi
        AddHandler Generics.LedgerObject.EDefterSilindi, AddressOf OnEDefterSilindi

        ' The process-exit handler is attached once, here, together with the book events.
        AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf frmMain_ProcessExit

        ' Define lisans manager
        _licenseManager = DefterFactory.CreateLicenseManager()
        ' assign lisansManager
        Generics.JournalObject.LicenceManager = _licenseManager
        ' Journal and ledger share a single license manager instance; LisansSunucuKontrolu and the
        ' timer later use that same _licenseManager.
        Generics.LedgerObject.LicenceManager = _licenseManager

    End Sub

    ''' <summary>
    ''' Runs the Crypto method of the Crypt library by reflection on a string and returns the result
    ''' as text; AuthenticateUser_Gunes uses it to turn a password into the form stored in
    ''' PWD.Sifre.
    ''' </summary>
    Private Function CryptoCall(ByVal padw As String) As String
        Dim ActivePwd As String = Path.Combine(My.Application.Info.DirectoryPath, "Link.Common.Security.Cryptography.Crypt.dll")
        Dim logicalPath As String
        If Environment.Is64BitProcess Then
            logicalPath = Path.Combine(CommonDefinitions.X64Path, "Link.Common.Security.Cryptography.Crypt.dll")
        Else
            logicalPath = Path.Combine(CommonDefinitions.X86Path, "Link.Common.Security.Cryptography.Crypt.dll")
        End If

        Dim src As New FileInfo(logicalPath)
        Dim dst As New FileInfo(ActivePwd)
        ' The copy in the application folder is replaced with the build for the process bitness
        ' whenever the write times differ, before the assembly is loaded below.
        If src.LastWriteTime <> dst.LastWriteTime Then
            Generics.Logger.Debug("Copying crypt from source(" & logicalPath & ") to active directory(" & ActivePwd & ")")
            IO.File.Copy(logicalPath, ActivePwd, True)
        End If
        ' The assembly is loaded by its display name from the application's probing path, which is
        ' the folder filled just above.
        Dim crp As Runtime.Remoting.ObjectHandle = _
           Activator.CreateInstance("Link.Common.Security.Cryptography.Crypt", "Link.Common.Security.Cryptography.Crypt")
        Dim o As Object = crp.Unwrap

        ' get the type
        Dim CalledInstance As Type = o.GetType()

        ' get the method
        Dim m As Reflection.MethodInfo = CalledInstance.GetMethod("Crypto")

        ' define arguments
        Dim args() As Object = New Object(0) {}
        ' Crypto receives the password as its only argument.
        args(0) = padw

        ' invoke method
        Dim oReturn As Object = m.Invoke(o, args)

        ' show result
        Return oReturn.ToString
    End Function

#End Region

#End Region

#Region "Standart Methods"

    ''' <summary>
    ''' Domain validation is used when UseActiveDirectoryAuthentication is set; otherwise the
    ''' password is checked against the PWD table.
    ''' </summary>
    Private Function AuthenticateUser(ByVal userID As String, ByVal passWord As SecureString) As Boolean

        If Generics.UseActiveDirectoryAuthentication Then
            Return AuthenticateUser_ActiveDirectory(userID, passWord)
        End If

        Return AuthenticateUser_Gunes(userID, passWord)
    End Function

    Private Function AuthenticateUser_ActiveDirectory(ByVal userID As String, ByVal passWord As SecureString) As Boolean
        Dim isValid As Boolean = False
        Try
            ' ValidateCredentials checks the name and password against the domain in
            ' Generics.DomainName; the password is taken out of the SecureString only for this
            ' call.
            Using principalContext As New PrincipalContext(ContextType.Domain, Generics.DomainName)
                isValid = principalContext.ValidateCredentials(userID, GeneralSecurity.GetNSecureString(passWord))
            End Using

            Generics.Logger.Debug("AuthenticateUser_ActiveDirectory ValidateCredentials Returns [" & isValid.ToString() & "]")
        Catch exception As Exception
            isValid = False
            Generics.Logger.Debug("Error authenticating: " & exception.ToString())
            MsgBox(exception.ToString())
        Finally
            ' Finally keeps ActiveDirectoryUserID in step with the result, so a failed or faulted
            ' attempt clears any earlier user ID.
            If (Not (isValid)) Then
                Generics.ActiveDirectoryUserID = String.Empty
                Generics.Logger.Debug("AuthenticateUser_ActiveDirectory Returns False, userID is cleared.")
            Else
                Generics.ActiveDirectoryUserID = userID
                Generics.Logger.Debug("AuthenticateUser_ActiveDirectory Returns True, userID is set.")
            End If
        End Try

        Generics.Logger.Debug("AuthenticateUser_ActiveDirectory Function Returns [" & isValid.ToString() & "]")
        Return isValid
    End Function

    Private Function AuthenticateUser_Gunes(ByVal userID As String, ByVal passWord As SecureString) As Boolean
        Try
            Generics.MasterDal_Helper.Parameters("KOD") = userID
            ' The password is passed through CryptoCall so it matches the stored Sifre value; the
            ' user code and the password are both bound as parameters.
            Generics.MasterDal_Helper.Parameters("Sifre") = CryptoCall(GeneralSecurity.GetNSecureString(passWord))
            Dim sql As String = "SELECT Kod FROM PWD (nolock) WHERE KOD=@KOD AND Sifre=@Sifre"

            ' A non-Nothing scalar means a row matched both KOD and Sifre; an exception is shown
            ' and the result is False.
            Dim result As Object = Generics.MasterDal_Helper.ExecuteScalar(sql)
            If result IsNot Nothing Then
                Generics.Logger.Debug("AuthenticateUser_Gunes Return True")
                Return True
            End If

        Catch ex As Exception
            Generics.Logger.Debug("Error authenticating: " & ex.ToString())
            MsgBox(ex.ToString)
        End Try

        Generics.Logger.Debug("AuthenticateUser_Gunes Return False")
        Return False
    End Function

    Private Sub EncryptAppConfig()
        If Generics.EBookApplication <> Enums.EBookApplicationType.EBook Then
            Return
        End If
    End Sub

    Private Sub Set_SolarMaster_Encrypted()
        If Generics.EBookApplication <> Enums.EBookApplicationType.EBook Then
            Return
        End If

        Dim scrpKey As System.Security.SecureString
        Dim strConn As String = "<MASTER_DB_PASSWORD>"
        ' The literal is passed through a SecureString and back into Generics.MasterDbPassword,
        ' which InsertApplicationData later encrypts into APP_PATTERN.
        scrpKey = GeneralSecurity.GetSecureString(strConn)
        strConn = ""
        Generics.MasterDbPassword = GeneralSecurity.GetNSecureString(scrpKey)
        GeneralSecurity.UnSetSecureString(scrpKey)
    End Sub

    ''' <summary>
    ''' Returns where the next e-ledger period starts, as a ToJulian value, judged from the last
    ''' journal period and the documents for the batch.
    ''' </summary>
    Private Function FindDefterPeriodStart() As Long
        Dim periodCoveredStart As Defter.glDate = Generics.JournalObject.Entity_Information.LastJournalPeriodStart
        Dim periodCoveredEnd As Defter.glDate

        periodCoveredEnd = Generics.JournalObject.Entity_Information.LastJournalPeriodEnd

        Generics.MuhasebeDal_Helper.Parameters("batchID") = Generics.JournalObject.Entity_Information.BatchID
        Generics.MuhasebeDal_Helper.Parameters("documentStatus") = Defter.DefterStatus.Canceled
        Generics.MuhasebeDal_Helper.Parameters("periodCoveredStart") = periodCoveredStart.ToJulian
        Generics.MuhasebeDal_Helper.Parameters("periodCoveredEnd") = periodCoveredEnd.ToJulian
        ' Counts documents of this batch that are not canceled and lie wholly inside the last
        ' period.
        Dim sql As String = "SELECT COUNT(*) FROM documentInformation" & _
                " WHERE batchID=@batchID AND documentStatus<>@documentStatus" & _
                " AND periodCoveredStart>=@periodCoveredStart AND periodCoveredEnd<=@periodCoveredEnd "

        Dim result As Object = Generics.MuhasebeDal_Helper.ExecuteScalar(sql)
        ' If such documents exist, the last period counts as done and its own start is returned.
        If CType(result, Integer) > 0 Then
            Return periodCoveredStart.ToJulian
        End If

        ' A last period that ends on the fiscal year end also returns its own start, because there
        ' is no later period in the year to move on to.
        If periodCoveredEnd.ToJulian = Generics.JournalObject.Entity_Information.FiscalYearEnd.ToJulian Then
            Return periodCoveredStart.ToJulian
        End If

        ' Otherwise the next period begins one unit after the last end; with no documents, an end
        ' of 100 and a year end of 365, the result is 101.
        Return periodCoveredEnd.ToJulian + 1

    End Function

#End Region

    ''' <summary>
    ''' Each tick pings the license server; any failure shows the error, asks the application to
    ''' exit and sets isFormClosingOnRuntime.
    ''' </summary>
    Private Sub timerLisans_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timerLisans.Tick
        Try
            _licenseManager.PingToServer()
        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, "Lisans Hatası !", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Application.Exit()
            isFormClosingOnRuntime = True
        End Try
    End Sub

    Private Sub LisansSunucuKontrolu()
        ' The license checks apply only to fiscal years that start in 2014 or later; for 2013 none
        ' run and the ping timer is never started.
        If CInt(Generics.JournalObject.Entity_Information.FiscalYearStart.Year) >= 2014 Then
            ' Product check, client setup and login come before the timer is started, so the first
            ' ping is sent by a client that has already logged in.
            _licenseManager.CheckProduct()
            _licenseManager.ClientIntialize()
            _licenseManager.LoginProduct()
            timerLisans.Start()
        End If
    End Sub

End Class
