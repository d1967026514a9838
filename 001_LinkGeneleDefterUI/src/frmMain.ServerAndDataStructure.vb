' Startup support for the main form: it points the application's config file at the database and
' licence servers read from SOLAR7.INI, creates the detail tables it needs, and loads or asks for
' the entity information. It also shows the company, period and version in the status bar, obtains
' the smart-card PIN, fills the archive tree and decides whether the archive folder for the fiscal
' year must be moved. Any step that gives up calls Application.Exit and sets isFormClosingOnStart.
' Application.Exit returns to its caller, so later steps read that flag to stop.
Imports Link.Genel.eDefter.UI
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.ServiceProcess
Imports System.Text
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinToolbars
Imports Link.Common.Admin
Imports Link.Common.Controls
Imports Link.Common.Data
Imports Link.Genel.eDefter.Utils
Imports System.Data.SqlClient
Imports System.Collections.Generic

Namespace Global.Link.Genel.eDefter.UI
Partial Public Class frmMain
  Inherits System.Windows.Forms.Form
#If False Then ' second copy, out of the build: the member is built once from the other part of the class

  ''' <summary>
  ''' Set to True by every step here that gives up during startup. CreateDataStructure checks it
  ''' after each CreateTable call so that it stops at the first failure.
  ''' </summary>
  Dim isFormClosingOnStart As Boolean
  Private _activeCompanyName As String
  Private _activeCompanyKey As String

  Friend WithEvents tbmMain As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
  Friend WithEvents menuTreeAdmin As Galsatro.Common.Controls.MenuTree
  Friend WithEvents statusBarAdmin As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
#End If

  Public Sub SetConfigFile(_ConfigPath As String)
    ' Any nonzero Generics.EBookApplication skips the INI route and goes straight to the server
    ' selection dialog, as does a missing SOLAR7.INI below.
    If Generics.EBookApplication Then
      Call SunucuSecim(True)
      Exit Sub
    End If

    Dim appConfig As System.Configuration.Configuration
    appConfig = Nothing

    ' The INI is looked for under WINDOWS on the root of the system drive, for example
    ' C:\WINDOWS\SOLAR7.INI when the system directory is on C:.
    Dim solar7InıPath As String = Path.GetPathRoot(Environment.SystemDirectory) & "WINDOWS\SOLAR7.INI"
    If Not File.Exists(solar7InıPath) Then
      Call SunucuSecim(True)
      Exit Sub
    End If

    Try

      appConfig = System.Configuration.ConfigurationManager.OpenExeConfiguration(_ConfigPath)

      ' Only the three connection strings named userconn, masterconn and weakconn are rewritten,
      ' matched case-insensitively through ToLower. Any others are left as they are.
      For i = 0 To appConfig.ConnectionStrings.ConnectionStrings.Count - 1
        Dim connName As String = appConfig.ConnectionStrings.ConnectionStrings(i).Name.ToLower
        If connName = "userconn" Or connName = "masterconn" Or connName = "weakconn" Then

          Dim ConStr As String = appConfig.ConnectionStrings.ConnectionStrings(i).ConnectionString
          ' Strips a literal "connectionString=" prefix and all double quotes, so that
          ' SqlConnectionStringBuilder can parse what is left.
          ConStr = Replace(Replace(ConStr, "connectionString=", ""), Chr(34), "")
          ConStr = ChangeConnStrServer(ConStr, GetServerName())
          appConfig.ConnectionStrings.ConnectionStrings(i).ConnectionString = ConStr

        End If
      Next

      ' Item returns Nothing when the LicenceServer key is absent. Reading .Value then throws, and
      ' the Catch shows the warning without saving.
      appConfig.AppSettings.Settings.Item("LicenceServer").Value = GetLisansServerName()
      appConfig.Save()

    Catch ex As Exception
      ' Any failure, including a failure while reading the INI, ends in this warning. The method
      ' then returns normally, so the caller is not told that the config was not saved.
      LinkMessageBox.Show(Path.GetFileName(_ConfigPath) & Link.Common.Res.UI.GetString("Link_Common_Admin_frmServerSec_SetConfigFile.Exception") & vbCrLf & ex.Message, Link.Common.Res.UI.GetString("Link_Common_Admin_frmServerSec.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Try

  End Sub

  ''' <summary>
  ''' Whatever the dialog returns, the application is asked to exit on OK, and on Cancel only when
  ''' exitApp is True. Any other result returns with nothing done.
  ''' </summary>
  Public Sub SunucuSecim(Optional exitApp As Boolean = True)

    Dim filmServersec As New Link.Common.Admin.frmServerSec
    ' Connection testing stays off while the dialog is shown and is turned back on once it closes.
    filmServersec.bTestConnetion = False
    Dim ret As DialogResult = filmServersec.ShowDialog
    filmServersec.bTestConnetion = True

    If ret = Windows.Forms.DialogResult.OK Then
      Application.Exit()
      isFormClosingOnStart = True
      ' After OK the config encryption still runs, even though exit has already been requested.
      EncryptAppConfig()
    ElseIf ret = Windows.Forms.DialogResult.Cancel Then
      If exitApp Then
        Application.Exit()
        isFormClosingOnStart = True
        Exit Sub
      End If
    End If
  End Sub

  ''' <summary>
  ''' Replaces only the server part of a SQL connection string, for example "Data Source=OLD;Initial
  ''' Catalog=DB" with Server "NEW" gives "Data Source=NEW;Initial Catalog=DB". The builder may
  ''' rewrite key names and order.
  ''' </summary>
  Public Function ChangeConnStrServer(ConnStr As String, Server As String) As String

    Dim sqlConnStr As New SqlClient.SqlConnectionStringBuilder
    sqlConnStr.ConnectionString = ConnStr
    sqlConnStr.DataSource = Server
    Return sqlConnStr.ConnectionString

  End Function

  ''' <summary>
  ''' Returns the value of the first INI line that starts with "Server", ignoring case, or
  ''' String.Empty when no line matches. For example "Server=SQL01" gives "SQL01".
  ''' </summary>
  Private Function GetServerName() As String

    Dim Solar7InıPath As String = Path.GetPathRoot(Environment.SystemDirectory) & "WINDOWS\SOLAR7.INI"

    Using A As New StreamReader(Solar7InıPath)
      While True
        Dim Dizi As String

        Try
          Dizi = A.ReadLine
        Catch ex As Exception
          Throw ex
        End Try

        If Dizi IsNot Nothing AndAlso Dizi.StartsWith("Server", StringComparison.OrdinalIgnoreCase) Then
          ' Split("=")(1) keeps only the text between the first and second "=". A line such as
          ' "Server" with no "=" throws IndexOutOfRangeException.
          Return Dizi.Split("=")(1)
        End If

        If Dizi Is Nothing Then
          A.Close()
          Exit While
        End If
      End While
    End Using

    Return String.Empty

  End Function

  ''' <summary>
  ''' Reads the same INI for the licence server value, from the first line that begins with "LS". It
  ''' uses the same split-on-"=" rule as GetServerName.
  ''' </summary>
  Private Function GetLisansServerName() As String

    Dim Solar7InıPath As String = Path.GetPathRoot(Environment.SystemDirectory) & "WINDOWS\SOLAR7.INI"

    Using A As New StreamReader(Solar7InıPath)
      While True
        Dim Dizi As String

        Try
          Dizi = A.ReadLine
        Catch ex As Exception
          Throw ex
        End Try

        If Dizi.StartsWith("LS") Then
          Return Dizi.Split("=")(1)
        End If

        If Dizi Is Nothing Then
          A.Close()
          Exit While
        End If

      End While
    End Using

    Return String.Empty

  End Function

  ''' <summary>
  ''' Makes sure that documentInformation and entityInformation exist, and SIN too for YeniNesil,
  ''' then loads entity information into both the journal and the ledger objects. When no usable
  ''' entity row exists, the entity information form is shown instead.
  ''' </summary>
  Private Sub CreateDataStructure()
    Dim tempDal As New DAL(ConnectionTypes.UserDb, False, False, False)

    Dim entityInfo As DataTable = Nothing
    Try

      CreateTable("DBSCRIPTS/DETAIL_TABLES/documentInformation")
      ' CreateTable reports its own errors and only sets the flag, so each call must be followed
      ' by this check.
      If isFormClosingOnStart Then Exit Sub
      CreateTable("DBSCRIPTS/DETAIL_TABLES/entityInformation")
      If isFormClosingOnStart Then Exit Sub
      If Generics.EBookApplication = Enums.EBookApplicationType.YeniNesil Then
        CreateTable("DBSCRIPTS/DETAIL_TABLES/SIN")
      End If
      If isFormClosingOnStart Then Exit Sub

      entityInfo = tempDal.GetDataTable("SELECT * FROM entityInformation", "entityInformation", DAL.OpenTableOptions.OpenSimple Or DAL.OpenTableOptions.CloseOnFinish)

      ' Rows.Count is used as a Boolean here: any nonzero count counts as True.
      If entityInfo IsNot Nothing AndAlso entityInfo.Rows.Count Then
        If Not IsNothing(entityInfo.Rows(0).Item("entityIdentifier")) Then
          ' Only an identifier of 10 or 11 characters after trimming is accepted. For example
          ' "1234567890" is accepted, while "123456789" falls through to the form.
          If (entityInfo.Rows(0).Item("entityIdentifier").ToString).Trim.Length > 9 AndAlso (entityInfo.Rows(0).Item("entityIdentifier").ToString).Trim.Length <= 11 Then
            JournalObject.Entity_Information.Load(entityInfo.Rows(0))
            LedgerObject.Entity_Information.Load(entityInfo.Rows(0))
            Exit Sub
          End If
        End If
      End If

      ' The form receives the table as read, which may be Nothing or empty. Returning OK is taken
      ' as proof that entity data now exists, with no reload here.
      Dim frmEntityInformation As New frmEntityInformation(entityInfo)
      frmEntityInformation.StartPosition = FormStartPosition.CenterScreen
      frmEntityInformation.ShowInTaskbar = False
      If frmEntityInformation.ShowDialog = DialogResult.OK Then
        Exit Sub
      Else
        LinkMessageBox.Show("İşletme bilgileri tanımlanmadı. Uygulamaya devam edilemiyor!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Application.Exit()
        isFormClosingOnStart = True
        Exit Sub
      End If

    Catch ex As Exception
      LinkMessageBox.Show("İşletme bilgileri alınırken hata oluştu. Hata:" & vbCrLf &
                              ex.Message & vbCrLf &
                              "Uygulamaya devam edilemiyor!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Application.Exit()
      isFormClosingOnStart = True
      Exit Sub
    End Try
  End Sub

  ''' <summary>
  ''' Writes the company name into the Sirket panel, adds a suffix when Defter.RunReadOnly is set,
  ''' and refreshes the Version panel. SetActiveCompanyKey prefixes this same text, so it must run
  ''' after this method.
  ''' </summary>
  Private Sub SetActiveCompanyName(ByVal companyName As String)
    _activeCompanyName = companyName
    statusBarAdmin.Panels("Sirket").Text = companyName
    If Defter.RunReadOnly Then
      statusBarAdmin.Panels("Sirket").Text &= " (Salt Okunur)"
    End If
    statusBarAdmin.Panels("Version").Text = "V " & ApplicationVersion
  End Sub

  Private Sub SetActiveCompanyKey(ByVal companyKey As String)
    _activeCompanyKey = companyKey
    ' When Generics.EBookApplication is zero, only the last two characters of the key are kept,
    ' for example "00012" becomes "12". A Nothing key would throw on .Length here.
    If Generics.EBookApplication = False AndAlso _activeCompanyKey.Length > 2 Then
      _activeCompanyKey = _activeCompanyKey.Substring(_activeCompanyKey.Length - 2)
    End If
    If String.IsNullOrEmpty(_activeCompanyKey) = False Then
      ' The key becomes a bracketed prefix on whatever the Sirket panel already shows, for example
      ' "[12] Name".
      statusBarAdmin.Panels("Sirket").Text = "[" & _activeCompanyKey & "] " & statusBarAdmin.Panels("Sirket").Text
    End If
  End Sub

  ''' <summary>
  ''' Builds the expected fiscal-year start from the accounting program, compares it with the stored
  ''' e-Defter start and forces a correction before the period text is shown. Any other application
  ''' type, or a missing Gunes date, returns early and leaves the Donem panel unchanged.
  ''' </summary>
  Private Sub SetActivePeriod()
    Dim period As DateTime
    If Generics.EBookApplication = Enums.EBookApplicationType.YeniNesil Then
      ' For YeniNesil the day is taken from the stored start, so only the year and month can
      ' differ.
      period = New DateTime(ExtensionObject.MaliYil, ExtensionObject.MaliYilBaslangicAy, JournalObject.Entity_Information.FiscalYearStart.ToDate.Day)
    ElseIf Generics.EBookApplication = Enums.EBookApplicationType.Gunes Then
      ' For Gunes the SDK code is the detail database name from its tenth character onward
      ' (Substring(9)). The Tarih value is read as an OLE Automation date number.
      MasterDal_Helper.Parameters("Kod") = Link.Common.Utils.Generics.DetailDbName.Substring(9)
      MasterDal_Helper.Parameters("Tip") = 1
      Dim date1 As Object = MasterDal_Helper.ExecuteScalar("SELECT Tarih FROM SDK WHERE Kod=@Kod AND Tip=@Tip")
      If date1 Is Nothing Then Exit Sub
      period = DateTime.FromOADate(CDbl(date1))
    Else
      Exit Sub
    End If
    If period <> JournalObject.Entity_Information.FiscalYearStart.ToDate Then
      Dim Mesaj As String
      If Generics.EBookApplication = Enums.EBookApplicationType.YeniNesil Then
        Mesaj = "Yeni Nesil "
      Else
        Mesaj = "Güneş "
      End If
      Mesaj = Mesaj & "Muhasebe hesap dönemi başlangıç tarihi(" & period.ToString("dd/MM/yyyy") &
                  ") ile e-Defter Mali Yıl başlangıç tarihi(" & JournalObject.Entity_Information.FiscalYearStart.ToDate.ToString("dd/MM/yyyy") & ") uyumsuz!"
      LinkMessageBox.Show(Mesaj & vbCrLf & "Lütfen gerekli düzenlemeyi yaptıktan sonra uygulamaya devam edin.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
      Dim f As New frmEntityInformation
      f.StartPosition = FormStartPosition.CenterScreen
      f.ShowInTaskbar = False
      f.ShowDialog()
      ' The form is shown once only. If the dates still differ after it closes, startup is
      ' aborted.
      If period <> JournalObject.Entity_Information.FiscalYearStart.ToDate Then
        LinkMessageBox.Show(Mesaj & " Uygulamaya devam edilemiyor!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Application.Exit()
        isFormClosingOnStart = True
        Exit Sub
      End If
    End If
    ' The start and end dates in "d MMMM yyyy" form, joined by " - ", with a suffix chosen from
    ' CloseOutStatus.
    Dim activePeriod As String = JournalObject.Entity_Information.FiscalYearStart.ToDate.ToString("d MMMM yyyy") & " - " & JournalObject.Entity_Information.FiscalYearEnd.ToDate.ToString("d MMMM yyyy")
    If JournalObject.Entity_Information.CloseOutStatus = Defter.EntityInformation.TasfiyeDurumu.KismiTasfiye Then
      activePeriod &= " Tasfiye Dönemi"
    ElseIf JournalObject.Entity_Information.CloseOutStatus = Defter.EntityInformation.TasfiyeDurumu.TamTasfiye Then
      activePeriod &= " Tasfiye Öncesi Dönem"
    Else
      activePeriod &= " Mali Dönemi"
    End If
    statusBarAdmin.Panels("Donem").Text = activePeriod
  End Sub

  ''' <summary>
  ''' path has the form "DBSCRIPTS/&lt;group&gt;/&lt;table&gt;". The second part picks the master
  ''' connection for MASTER_TABLES and a new user database connection otherwise, and the third part
  ''' is the table name checked in sysobjects.
  ''' </summary>
  Private Sub CreateTable(ByVal path As String)
    Dim DTE As DALHelper
    Dim len As String() = Split(path, "/")
    Try
      If len(1) = "MASTER_TABLES" Then
        DTE = New DALHelper(MasterDal)
      Else
        DTE = New DALHelper(New DAL(ConnectionTypes.UserDb, False, False, False))
      End If
      DTE.Parameters("xtype") = "U"
      DTE.Parameters("name") = len(2)
      ' The script runs only when no user table (xtype U) with that name exists, so calling this
      ' again for an existing table does nothing.
      If DTE.ExecuteScalar("SELECT xtype FROM sysobjects WHERE xtype=@xtype AND name=@name") Is Nothing Then
        Dim xmldoc As New Xml.XmlDocument
        ' The scripts come from the embedded resource "<entry assembly name>.DBScript.xml". The
        ' same path string is used as the XPath to the node whose inner XML is run.
        Dim sPath = Assembly.GetEntryAssembly.GetName.Name & ".DBScript.xml"
        Dim mystream As StreamReader = New StreamReader(Assembly.GetEntryAssembly.GetManifestResourceStream(sPath))
        xmldoc = XEEInjectionPrevention(mystream.BaseStream)
        mystream.Close()
        DTE.ExecuteNonQuery(xmldoc.SelectSingleNode(path).InnerXml)
      End If
    Catch ex As Exception
      ' len(2) in the message assumes that the path had at least three parts. A shorter path has
      ' already failed inside the Try.
      LinkMessageBox.Show("Veritabanı tablosu '" & len(2) & "'oluşturulamadı Hata:" & vbCrLf & ex.Message & vbCrLf & "Uygulamaya devam edilemiyor!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Application.Exit()
      isFormClosingOnStart = True
      Exit Sub
    End Try
  End Sub

  ''' <summary>
  ''' Only YeniNesil shows the about form, borderless and as a splash. It is modal, so startup waits
  ''' until it closes.
  ''' </summary>
  Private Sub ShowSplashScreen()
    If Generics.EBookApplication = Enums.EBookApplicationType.YeniNesil Then
      Dim f As New frmHakkinda
      f.ShowViaSplashScreen = True
      f.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
      f.ShowDialog()
    End If
  End Sub

  ''' <summary>
  ''' A PIN stored in the app settings under "SCData" plus the XBRL identifier is decrypted and
  ''' returned without being set on the signers. A PIN typed into the dialog is set on both the
  ''' journal and ledger signers. Cancel returns String.Empty.
  ''' </summary>
  Private Function GetSmartCardPin() As String

    Dim pin As String
    Dim confEle As System.Configuration.KeyValueConfigurationElement = Link.Common.Utils.Generics.Config.AppSettings.Settings("SCData" & JournalObject.Entity_Information.XbrlIdentifier)
    If confEle IsNot Nothing Then
      pin = Tools.DencryptText(confEle.Value).ToString
    Else
      Dim frm As New frmSmartCardPin
      frm.StartPosition = FormStartPosition.CenterScreen
      frm.TopMost = True
      If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
        pin = frm.PIN
        JournalObject.XadesSigner.smartCardPin = pin
        LedgerObject.XadesSigner.smartCardPin = pin
      Else
        pin = String.Empty
      End If
    End If

    Return pin

  End Function

  ''' <summary>
  ''' Rebuilds the archive node under DEFTER from SIN rows whose SSection starts with "EDefterPath_"
  ''' and whose SEntry is "root". Each distinct folder path becomes one child node filled by
  ''' PopulateFolder.
  ''' </summary>
  Public Sub PopulateDefterArsiv()

    Dim rootNode As Infragistics.Win.UltraWinTree.UltraTreeNode
    Dim tempNode As Infragistics.Win.UltraWinTree.UltraTreeNode = menuTreeAdmin.Nodes("DEFTER").Nodes("ARSIVDEKI_DEFTERLER")

    MasterDal_Helper.Parameters("SSection") = "EDefterPath_%"
    MasterDal_Helper.Parameters("SEntry") = "root"
    Dim dt As DataTable = MasterDal_Helper.ExecuteDataTable("SELECT SEntry, SValue FROM SIN (nolock) WHERE SSection LIKE @SSection AND SEntry=@SEntry", "")
    ' The old children are cleared first, so an empty query result leaves the node empty. The
    ' early return then also skips the toolbar removal at the end.
    tempNode.Nodes.Clear()
    If dt.Rows.Count = 0 Then Exit Sub
    For Each dr As DataRow In dt.Rows
      ' The full path is the node key, the displayed text is the last folder name and the Tag
      ' keeps the path. Repeated paths are skipped here, and a key clash that still happens is
      ' swallowed by the Catch.
      If tempNode.Nodes.Exists(dr.Item("SValue").ToString) Then Continue For
      Try
        rootNode = tempNode.Nodes.Add(dr.Item("SValue").ToString, Path.GetFileName(dr.Item("SValue").ToString))
        rootNode.Override.ImageSize = New Size(16, 16)
        rootNode.Override.NodeAppearance.Image = My.Resources.Folder32
        rootNode.Tag = dr.Item("SValue").ToString
        PopulateFolder(rootNode)
      Catch ex As ArgumentException
        'Yinelenen kayıtta AYNI KEY Exception'ı gönderiyordu! Görmezden gelindi.
      End Try
    Next
    ' Once the tree holds the archive, any toolbar tool of the same key is removed.
    If tbmMain.Tools.Exists("ARSIVDEKI_DEFTERLER") Then tbmMain.Tools.Remove(tbmMain.Tools("ARSIVDEKI_DEFTERLER"))
  End Sub

  ''' <summary>
  ''' Returns the first entityInformation row of the given database. It throws with the database
  ''' name when the table is empty.
  ''' </summary>
  Private Function GetEntityInfo(ByVal activeDAL As DAL) As DataRow
    Dim dt As DataTable = activeDAL.GetDataTable("SELECT * FROM entityInformation", "entityInformation", DAL.OpenTableOptions.OpenSimple Or DAL.OpenTableOptions.CloseOnFinish)
    If dt.Rows.Count > 0 Then
      Return dt.Rows(0)
    Else
      Throw New Exception("'" & activeDAL.Connection.Database & "' şirketine ait işletme bilgileri oluşturulmamış!")
    End If
  End Function

  ''' <summary>
  ''' Returns True when the archive folder for the current fiscal year differs from the one the
  ''' latest processed journal document used. The ByRef paths are filled only when such a document
  ''' with a non-blank path exists. User-level profiles and read-only runs always get False.
  ''' </summary>
  Private Function ArchiveFolderNeedsToBeChanged(ByVal activeDAL As DAL, Optional ByRef rootPath As DirectoryInfo = Nothing, Optional ByRef oldPath As DirectoryInfo = Nothing, Optional ByRef newPath As DirectoryInfo = Nothing, Optional ByRef VKNPath As DirectoryInfo = Nothing) As Boolean
    If ExtensionObject.UserProfile = MembershipProfile.ProfileLevels.User OrElse Defter.RunReadOnly Then Return False
    Dim dh As DALHelper = New DALHelper(activeDAL)

    dh.Parameters("entriesType") = Defter.DefterType.Yevmiye.ToString

    dh.Parameters("documentStatus_empty") = Defter.DefterStatus.Empty
    dh.Parameters("documentStatus_approved") = Defter.DefterStatus.Created

    ' The latest journal (Yevmiye) document by documentId whose status is neither Empty nor
    ' Created sets the reference folder.
    Dim dt As DataTable = dh.ExecuteDataTable("SELECT TOP 1 documentPath FROM documentInformation WHERE entriesType=@entriesType AND documentStatus NOT IN (@documentStatus_empty,@documentStatus_approved) ORDER BY documentId DESC", "")

    If dt.Rows.Count > 0 Then
      If Not String.IsNullOrWhiteSpace(dt.Rows(0).Item("documentPath").ToString) Then
        Dim ArchiveFolderPath As New DirectoryInfo(dt.Rows(0).Item("documentPath").ToString)
        ArchiveFolderPath = ArchiveFolderPath.Parent
        rootPath = New DirectoryInfo(dt.Rows(0).Item("documentPath").ToString)

        If Not IsNothing(rootPath.Parent) AndAlso
               Not IsNothing(rootPath.Parent) AndAlso
               Not IsNothing(rootPath.Parent.Parent) AndAlso Not IsNothing(rootPath.Parent.Parent.Parent) Then
          ' The root is three levels above the document path. For example, for R\VKN\period\doc
          ' the folder in use is R\VKN\period and the root is R.
          rootPath = rootPath.Parent.Parent.Parent
        Else
          Throw New Exception("'" & activeDAL.Connection.Database & "' şirketine ait arşiv klasörü için tanımlanan '" & rootPath.FullName & "' dizini, kök dizin yapısına uygun değildir!")
        End If

        Dim dtEntityInfo As DataTable = Nothing

        Try
          dtEntityInfo = dh.ExecuteDataTable("SELECT * FROM entityInformation", "")
        Catch ex As Exception
          Throw New Exception("'" & activeDAL.Connection.Database & "' şirketine ait şirket bilgileri alınamadı!" & vbCrLf & ex.Message)
        End Try

        Dim str_oldPath As String = String.Empty
        Dim str_newPath As String = String.Empty
        Dim gl_fiscalYearStart As Defter.glDate = Nothing
        Dim gl_fiscalYearEnd As Defter.glDate = Nothing

        Try
          gl_fiscalYearStart = New Defter.glDate(CLng(dtEntityInfo.Rows(0).Item("fiscalYearStart").ToString))
        Catch ex As Exception
          Throw New Exception("'" & activeDAL.Connection.Database & "' şirketine ait 'Mali Yıl Başlangıç' bilgisi alınırken hata oluştu!" & vbCrLf & "Hata Detayı: " & vbCrLf & ex.ToString)
        End Try

        Try
          gl_fiscalYearEnd = New Defter.glDate(CLng(dtEntityInfo.Rows(0).Item("fiscalYearEnd").ToString))
        Catch ex As Exception
          Throw New Exception("'" & activeDAL.Connection.Database & "' şirketine ait 'Mali Yıl Bitiş' bilgisi alınırken hata oluştu!" & vbCrLf & "Hata Detayı: " & vbCrLf & ex.ToString)
        End Try

        Try
          ' The old-style folder name is just the start year.
          str_oldPath = gl_fiscalYearStart.Year
        Catch ex As Exception
          Throw New Exception("'" & activeDAL.Connection.Database & "' şirketine ait 'Eski Mali Yıl Klasörü' bilgisi alınırken hata oluştu!" & vbCrLf & "Hata Detayı: " & vbCrLf & ex.ToString)
        End Try

        Try
          ' The new-style name is "d.M.yyyy-d.M.yyyy" with no zero padding, for example a year Y
          ' running from the first day of month 1 to the 31st of month 12 gives "1.1.Y-31.12.Y".
          str_newPath = gl_fiscalYearStart.Day & "." & gl_fiscalYearStart.Month & "." & gl_fiscalYearStart.Year & "-" & gl_fiscalYearEnd.Day & "." & gl_fiscalYearEnd.Month & "." & gl_fiscalYearEnd.Year
        Catch ex As Exception
          Throw New Exception("'" & activeDAL.Connection.Database & "' şirketine ait 'Yeni Mali Yıl Klasörü' bilgisi alınırken hata oluştu!" & vbCrLf & "Hata Detayı: " & vbCrLf & ex.ToString)
        End Try

        ' Both candidates sit under root\XbrlIdentifier, using the identifier of the current
        ' JournalObject rather than the one from the queried row.
        oldPath = New DirectoryInfo(Path.Combine(rootPath.FullName, JournalObject.Entity_Information.XbrlIdentifier, str_oldPath))
        newPath = New DirectoryInfo(Path.Combine(rootPath.FullName, JournalObject.Entity_Information.XbrlIdentifier, str_newPath))

        ' With RollBackArchiveFolders the direction is reversed, so the year-only folder becomes
        ' the target.
        If Generics.RollBackArchiveFolders Then
          oldPath = New DirectoryInfo(Path.Combine(rootPath.FullName, JournalObject.Entity_Information.XbrlIdentifier, str_newPath))
          newPath = New DirectoryInfo(Path.Combine(rootPath.FullName, JournalObject.Entity_Information.XbrlIdentifier, str_oldPath))
        End If

        VKNPath = New DirectoryInfo(Path.Combine(rootPath.FullName, JournalObject.Entity_Information.XbrlIdentifier))

        ' Returns True if the target folder does not exist yet, or exists but is not the folder
        ' that the latest document is in.
        If Not newPath.Exists Then
          Return True
        Else
          If Not newPath.FullName.Equals(ArchiveFolderPath.FullName) Then
            Return True
          End If
        End If
      End If
    End If
    Return False
  End Function

End Class
End Namespace
