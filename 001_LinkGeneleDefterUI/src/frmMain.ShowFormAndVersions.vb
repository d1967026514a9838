' Turns menu and toolbar keys into actions on the main MDI window, and checks the database objects
' and logins the program needs at startup. ShowForm maps each key to a form, a settings toggle or
' an exit. Before it opens a book form it checks Application.OpenForms, so the book workflow and
' rollback forms are never open next to the forms that view books. KullaniciVeTablolariOlustur
' runs the setup steps in a fixed order: master login, ASP.NET object version, weak login, then
' table versions. Its version helpers share the parameter collection on Generics.MasterDal_Helper,
' which each query fills just before it runs.
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.DirectoryServices.AccountManagement

Imports Link.Common.Admin
Imports Link.Common.Controls
Imports Link.Common.Data
Imports Link.Common.Res
Imports Link.Common.Security
Imports Link.Common.Metabase

Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabbedMdi
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Documents.Excel

Imports Link.Genel.Signature
Imports Link.Genel.Schematron
Imports Link.Genel.eDefter.Utils
Imports Link.Genel.eDefterAnaliz
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "ShowForm"

    ''' <summary>
    ''' Any key without a Case of its own falls through to ShowXslt with this form as owner, so a
    ''' new toolbar key shows up there until it gets a Case.
    ''' </summary>
    Private Sub ShowForm(ByVal toolKey As String)
        Select Case toolKey
            Case "EXIT"

                Application.Exit()
                isFormClosingOnRuntime = True
                Return

            ' Changing company means closing the whole program. Any form that holds book data for
            ' the current company blocks the change until the user closes it.
            Case "SIRKETSEC" 'Şirket Seçiniz

                ' The loop stops at the first blocking form it finds in OpenForms order. That form
                ' is named in the message and brought to the front, and nothing else happens.
                For Each frm As Form In Application.OpenForms
                    If TypeOf frm Is frmDefterWorkFlow OrElse _
                        TypeOf frm Is frmJournalLedger OrElse _
                        TypeOf frm Is frmDefterRollback OrElse _
                        TypeOf frm Is frmJournal OrElse _
                        TypeOf frm Is frmLedger OrElse _
                        TypeOf frm Is frmDefterArsiv Then
                        Common.Controls.LinkMessageBox.Show("""" + frm.Text + """ formunu kapatmalısınız.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        frm.Activate()
                        Return
                    End If
                Next

                Dim frmSirketSec = New frmSirketSec()
                frmSirketSec.StartPosition = FormStartPosition.CenterScreen
                frmSirketSec.ShowInTaskbar = False
                ' Cancelling the picker leaves the current company and connections untouched.
                If frmSirketSec.ShowDialog = Windows.Forms.DialogResult.OK Then
                    SetActiveCompanyName(frmSirketSec.SelectedCompanyName)
                    If Generics.EBookApplication = Enums.EBookApplicationType.AccountingApplications Then
                        ' Only accounting-application mode stores the company key. The e-book mode
                        ' uses the company name alone.
                        SetActiveCompanyKey(frmSirketSec.SelectedCompanyKey)

                    End If
                    ' The accounting DAL and its stored password are cleared after every company
                    ' change, before any new connection is tried.
                    Generics.MuhasebeDal = Nothing
                    Generics.MuhasebePwd = String.Empty
                    If Generics.EBookApplication = Enums.EBookApplicationType.EBookApplication Then
                        Try
                            ' In e-book mode the new company's database is tested at once, so that
                            ' a login failure can be met with a password prompt.
                            Generics.MuhasebeDal.TestConnection()
                        Catch ex As Exception

                            ' The prompt appears only when the message text matches exactly. Any
                            ' other failure, or a change to that text, skips it silently.
                            If ex.Message = "Şirket veritabanına bağlanılamadı" Then

                                ' The SQL user name shown in the password form is read from the
                                ' DAL's current connection string.
                                Dim ConnStringSB As New SqlClient.SqlConnectionStringBuilder(Generics.MuhasebeDal.ConnectionString)
                                Dim frmSolarPwd As New frmSolarPwd(1, ConnStringSB.UserID)
                                frmSolarPwd.StartPosition = FormStartPosition.CenterScreen
                                frmSolarPwd.ShowInTaskbar = False
                                If frmSolarPwd.ShowDialog = Windows.Forms.DialogResult.OK Then
                                    Try
                                        Generics.MuhasebeDal = Nothing
                                        ' The retry after a new password swallows its own
                                        ' exception, so a second failure still goes on to
                                        ' reinitialization and exit.
                                        Generics.MuhasebeDal.TestConnection()
                                    Catch exmm As Exception
                                    End Try
                                End If

                            End If


                        End Try
                    End If
                    ' Book objects and the rest of the UI are rebuilt for the new company. Then
                    ' the user is warned and the application exits, so the change takes effect on
                    ' the next start.
                    InitializeBookObjects()
                    LinkInitialize()
                    Common.Controls.LinkMessageBox.Show("Yaptığınız değişikliklerin geçerli olabilmesi için ilgili tüm programları kapatınız!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Application.Exit()
                    Return
                End If

                Exit Select

            Case "SUNUCUSEC" 'Sunucu Adini Seciniz
                SunucuSecim(False)
                Exit Select
            Case "TABGORUNUM" 'Tablı Görünüm
                ' Toggles are ignored until the main form has finished loading. Each toggle flips
                ' the saved setting and the live tabbed-MDI state together and saves at once.
                If isFormLoaded Then
                    If My.MySettings.Default.TABGORUNUM Then
                        My.MySettings.Default.TABGORUNUM = False
                        tabbedMdiMananger.Enabled = False
                    Else
                        My.MySettings.Default.TABGORUNUM = True
                        tabbedMdiMananger.Enabled = True
                    End If
                    My.MySettings.Default.Save()
                End If
                Exit Select

            Case "ANAMENU" 'Ana Menü
                If isFormLoaded Then
                    ' Shows or hides the first docked pane of dmMain by inverting its Closed flag.
                    dmMain.ControlPanes(0).Closed = Not (dmMain.ControlPanes(0).Closed)
                End If
                Exit Select

            Case "CLOSEALLTABS" 'Tüm Formları Kapat
                ' Closes only this form's MDI children. Modal dialogs and other top-level forms
                ' stay open.
                For Each frm As Form In Me.MdiChildren
                    frm.Close()
                Next
                Exit Select

            Case "TILEFORMS" 'Formları Yayılımlı('Dikey') Yerleştir
                Me.LayoutMdi(MdiLayout.TileHorizontal)
                Exit Select

            Case "CASCADEFORMS" 'Formları Yayılımlı('Yatay') Yerleştir
                Me.LayoutMdi(MdiLayout.Cascade)
                Exit Select

            Case "MASAUSTURESMI" 'Arka Plan Resmi
                If isFormLoaded Then
                    ' The background image and its saved setting are flipped together, so the next
                    ' start keeps the user's choice.
                    If My.MySettings.Default.MASAUSTURESMI = True Then
                        Me.BackgroundImage = Nothing
                        My.MySettings.Default.MASAUSTURESMI = False
                    Else
                        Me.BackgroundImage = My.Resources.linkbackblue
                        My.MySettings.Default.MASAUSTURESMI = True
                    End If
                    My.MySettings.Default.Save()
                End If
                Exit Select

            Case "HAKKINDA" 'Program Hakkinda
                Dim frmHakkinda As New frmHakkinda
                frmHakkinda.StartPosition = FormStartPosition.CenterScreen
                frmHakkinda.ShowInTaskbar = False
                frmHakkinda.ShowDialog()
                Exit Select

            Case "YEVMIYEKEBIR_DEFTER"
                ' The journal/ledger viewers may share the window with each other and with the
                ' archive form. They refuse to open only while the workflow or rollback form is
                ' open.
                For Each frm As Form In Application.OpenForms
                    If TypeOf frm Is frmDefterWorkFlow OrElse TypeOf frm Is frmDefterRollback Then
                        Common.Controls.LinkMessageBox.Show("""" + frm.Text + """ formunu kapatmalısınız.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        frm.Activate()
                        Return
                    End If
                Next
                ' Viewer forms open as sizable MDI children, non-modal, and a new instance opens
                ' on every click.
                Dim frmd As frmJournalLedger = New frmJournalLedger()
                frmd.FormBorderStyle = FormBorderStyle.Sizable
                frmd.MdiParent = Me
                frmd.Show()
                Exit Select

            Case "YEVMIYE_DEFTER"
                For Each frm As Form In Application.OpenForms
                    If TypeOf frm Is frmDefterWorkFlow OrElse TypeOf frm Is frmDefterRollback Then
                        Common.Controls.LinkMessageBox.Show("""" + frm.Text + """ formunu kapatmalısınız.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        frm.Activate()
                        Return
                    End If
                Next
                Dim frmd As frmJournal = New frmJournal()
                frmd.FormBorderStyle = FormBorderStyle.Sizable
                frmd.MdiParent = Me
                frmd.Show()
                Exit Select

            Case "KEBIR_DEFTER"
                For Each frm As Form In Application.OpenForms
                    If TypeOf frm Is frmDefterWorkFlow OrElse TypeOf frm Is frmDefterRollback Then
                        Common.Controls.LinkMessageBox.Show("""" + frm.Text + """ formunu kapatmalısınız.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        frm.Activate()
                        Return
                    End If
                Next
                Dim frmd As frmLedger = New frmLedger()
                frmd.FormBorderStyle = FormBorderStyle.Sizable
                frmd.MdiParent = Me
                frmd.Show()
                Exit Select

            Case "DEFTER_PANEL"
                ' The workflow form is a singleton: if it is already open, it is activated instead
                ' of opened again. Any viewer, rollback or archive form must be closed first.
                For Each frm As Form In Application.OpenForms
                    If TypeOf frm Is frmDefterWorkFlow Then
                        frm.Activate()
                        Return
                    ElseIf TypeOf frm Is frmJournalLedger OrElse TypeOf frm Is frmDefterRollback OrElse TypeOf frm Is frmJournal OrElse TypeOf frm Is frmLedger OrElse TypeOf frm Is frmDefterArsiv Then
                        Common.Controls.LinkMessageBox.Show("""" + frm.Text + """ formunu kapatmalısınız.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        frm.Activate()
                        Return
                    End If
                Next
                Dim frmd As frmDefterWorkFlow = New frmDefterWorkFlow()
                frmd.FormBorderStyle = FormBorderStyle.FixedDialog
                frmd.MdiParent = Me
                frmd.Show()
                Exit Select

            Case "DEFTER_ROLLBACK"
                ' Same rules as the workflow panel: rollback is a singleton and cannot share the
                ' window with the workflow or any viewer form.
                For Each frm As Form In Application.OpenForms
                    If TypeOf frm Is frmDefterRollback Then
                        frm.Activate()
                        Return
                    ElseIf TypeOf frm Is frmJournalLedger OrElse TypeOf frm Is frmDefterWorkFlow OrElse TypeOf frm Is frmJournal OrElse TypeOf frm Is frmLedger OrElse TypeOf frm Is frmDefterArsiv Then
                        Common.Controls.LinkMessageBox.Show("""" + frm.Text + """ formunu kapatmalısınız.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        frm.Activate()
                        Return
                    End If
                Next
                Dim frmd As frmDefterRollback = New frmDefterRollback()
                frmd.FormBorderStyle = FormBorderStyle.FixedDialog
                frmd.MdiParent = Me
                frmd.Show()
                Exit Select

            Case "DEFTER_DURUM"

                ' The history and log forms have no open-form checks, so they can open alongside
                ' any other form and more than once.
                Dim frmd As frmDefterHistory = New frmDefterHistory()
                frmd.FormBorderStyle = FormBorderStyle.Sizable
                frmd.MdiParent = Me
                frmd.Show()
                Exit Select

            Case "DEFTER_LOG"
                Dim frmd As frmDefterLog = New frmDefterLog()
                frmd.FormBorderStyle = FormBorderStyle.Sizable
                frmd.MdiParent = Me
                frmd.Show()
                Exit Select

            Case "ENTITY_INFORMATION"
                Dim frmd As frmEntityInformation = New frmEntityInformation()
                frmd.StartPosition = FormStartPosition.CenterScreen
                frmd.ShowInTaskbar = False
                frmd.ShowDialog()
                Exit Select
            Case "SMARTCARDPIN"
                Dim frmd As frmSmartCardPin = New frmSmartCardPin()
                frmd.StartPosition = FormStartPosition.CenterScreen
                frmd.ShowInTaskbar = False
                ' TopMost keeps the PIN dialog above every other window while it waits for input.
                frmd.TopMost = True
                frmd.ShowDialog()
                Exit Select

            Case "DEFTER_ARSIVLE"
                ' Archiving is blocked only by the workflow and rollback forms. Unlike the
                ' viewers, the archive form opens as a modal dialog.
                For Each frm As Form In Application.OpenForms
                    If TypeOf frm Is frmDefterWorkFlow OrElse TypeOf frm Is frmDefterRollback Then
                        Common.Controls.LinkMessageBox.Show("""" + frm.Text + """ formunu kapatmalısınız.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        frm.Activate()
                        Return
                    End If
                Next

                Dim frmd As frmDefterArsiv = New frmDefterArsiv()
                frmd.StartPosition = FormStartPosition.CenterScreen
                frmd.ShowInTaskbar = False
                frmd.ShowDialog()
                Exit Select

            Case "GIB_EDEFTER"
                ' Opens the public e-Defter service page through the Help subsystem, which hands
                ' the address to the system's default handler.
                Windows.Forms.Help.ShowHelp(Me, "https://uyg.edefter.gov.tr/edefter/")
                Exit Select

            Case "GENERAL_DEFS"
                Dim frmd As frmDefinitions = New frmDefinitions()
                frmd.StartPosition = FormStartPosition.CenterScreen
                frmd.ShowInTaskbar = False
                frmd.ShowDialog(Me)
                Exit Select
            Case "DEVICES_TEMP"
                Dim frmd As frmTempDevices = New frmTempDevices()
                frmd.StartPosition = FormStartPosition.CenterScreen
                frmd.ShowInTaskbar = False
                frmd.ShowDialog(Me)
                Exit Select
            Case "SCHEMATRON_CONTROL"
                Dim frmd As frmSchematronControl = New frmSchematronControl()
                frmd.StartPosition = FormStartPosition.CenterScreen
                ' The Schematron form is centred and opened as an MDI child, not as a dialog.
                frmd.MdiParent = Me
                frmd.Show()
                Exit Select
            Case "BELGE_ARAMA"
                Dim frmd As frmBelgeArama = New frmBelgeArama()
                frmd.FormBorderStyle = FormBorderStyle.Sizable
                ' The search period is filled in only when a journal with entity information is
                ' loaded. Otherwise the search form opens with its own defaults.
                If Not IsNothing(Generics.JournalObject) AndAlso Not IsNothing(Generics.JournalObject.Entity_Information) Then
                    frmd.PeriodCoveredStart = Generics.JournalObject.Entity_Information.FiscalYearStart.ToDate
                    frmd.PeriodCoveredEnd = Generics.JournalObject.Entity_Information.FiscalYearEnd.ToDate
                    Try
                        ' The external archive path comes from the Tag of the first node under the
                        ' archived-books menu node. A missing node, an empty list or a null Tag is
                        ' swallowed, and the path stays unset.
                        frmd.ExternalArchivePath = Me.menuTreeAdmin.Nodes("DEFTER").Nodes("ARSIVDEKI_DEFTERLER").Nodes(0).Tag.ToString
                    Catch : End Try

                End If
                frmd.MdiParent = Me
                frmd.Show()
                Exit Select
            Case "GUNLUK_MIZAN"
                ' The constructor argument picks the trial balance type by menu key: 0 for daily,
                ' 1 for monthly, 2 for cumulative.
                Dim frmd As frmMizan = New frmMizan(0)
                frmd.FormBorderStyle = FormBorderStyle.Sizable
                frmd.MdiParent = Me
                frmd.Show()
                Exit Select
            Case "AYLIK_MIZAN"
                Dim frmd As frmMizan = New frmMizan(1)
                frmd.FormBorderStyle = FormBorderStyle.Sizable
                frmd.MdiParent = Me
                frmd.Show()
                Exit Select
            Case "KUMULATIF_MIZAN"
                Dim frmd As frmMizan = New frmMizan(2)
                frmd.FormBorderStyle = FormBorderStyle.Sizable
                frmd.MdiParent = Me
                frmd.Show()
                Exit Select
            Case "SERVICE_ACCESS"
                Dim frmd As New frmServiceAccess
                frmd.StartPosition = FormStartPosition.CenterScreen
                frmd.ShowInTaskbar = False
                frmd.ShowDialog(Me)
                Exit Select
            Case Else

                ShowXslt(toolKey, Me)

        End Select
    End Sub

#End Region

#Region "Versiyon Kontrol"
    ''' <summary>
    ''' Runs the database setup sequence. Any step that leaves the program unable to run shows a
    ''' message, calls Application.Exit and sets isFormClosingOnStart, so the caller can stop
    ''' loading.
    ''' </summary>
    Private Sub KullaniciVeTablolariOlustur()
        'Defter formlarında e-defter maintop'ları da yetkilendirebilmek için kullanıcılar ve gruplar oluşturuluyor.
        'Yukarıdaki maintop'un ve formların kullandığı 6 harfli nesne isimlerine tanımlı kullanıcılar sokuluyor.
        'ApplicationName bu yetkiler için kullanılacak ismin ilk 2 harfini veriyor.
        If Link.Genel.eDefter.Utils.Generics.EBookApplication = Enums.EBookApplicationType.AccountingApplications Then
            ' In accounting-application mode, the master database name, user and password are all
            ' derived from ApplicationName. The password is "PS" followed by ApplicationName from
            ' its third character on, so ApplicationName needs at least two characters or
            ' Substring throws.
            Common.Utils.Generics.MasterDbName = Common.Utils.Generics.ApplicationName
            Common.Utils.Generics.MasterDbUser = Common.Utils.Generics.ApplicationName
            Common.Utils.Generics.MasterDbPassword = "PS" + Common.Utils.Generics.ApplicationName.Substring(2)
        End If

        ' The masterconn setting is rewritten with the current master password before it is
        ' tested, so the test uses the credentials just derived.
        Common.Utils.Generics.ChangeConnectionStringSetting("masterconn", Common.Utils.Generics.ConnectionStringSectionType.masterconn, Common.Utils.Generics.MasterDbPassword, False)

        If TestDBConnection(ConnectionTypes.masterconn) Then
            'Admin kullanıcısı ile bağlı ise versiyon tablosu kontrol edilir.
            If Link.Genel.eDefter.Utils.Generics.EBookApplication = Enums.EBookApplicationType.EBookApplication Then
                ' ASP.NET objects are created or recreated only when the stored version is missing
                ' or older. A version row is written only after they are created.
                If hasNewAspNetObjectsVersion() Then
                    Tools.CreateAspnetObjects(Common.Utils.Generics.MasterDbName, Common.Utils.Generics.MasterDbUser, Common.Utils.Generics.MasterDbPassword)
                    WriteToVersionInfo() 'Yeni versiyon oluşturuldu.
                End If

                ' If the weak connection fails, it is rebuilt from the master connection: drop any
                ' existing weak user, create the login again, check it exists, then require a
                ' restart.
                If Not TestDBConnection(ConnectionTypes.weakconn) Then

                    If ExistUserInDB(ConnectionTypes.masterconn, Common.Utils.Generics.WeakDbUser) Then
                        Try
                            Generics.MasterDal_Helper.Parameters("sp_dropuser") = Common.Utils.Generics.WeakDbUser
                            ' The database name is joined into the batch text and the user name
                            ' goes in as a parameter, so sp_dropuser runs in the master database's
                            ' context.
                            Generics.MasterDal_Helper.ExecuteNonQuery(String.Format("USE {0} EXEC sp_dropuser @sp_dropuser", Common.Utils.Generics.MasterDbName))
                        Catch ex As Exception
                            Common.Controls.LinkMessageBox.Show("Programa devam edilemiyor! Hata: " + vbNewLine + ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Application.Exit()
                            isFormClosingOnStart = True
                            Return
                        End Try
                    End If

                    Tools.CreateWeakLogin()
                    ' The login is checked again after creation. If the user still does not exist,
                    ' startup stops.
                    If Not ExistUserInDB(ConnectionTypes.masterconn, Common.Utils.Generics.WeakDbUser) Then
                        Common.Controls.LinkMessageBox.Show("Programa devam edilemiyor!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Application.Exit()
                        isFormClosingOnStart = True
                        Return
                    End If
                    Common.Controls.LinkMessageBox.Show("Program ilk defa çalışma aşamasında veritabanı güncelleme işlemleri tamamlandı. Lütfen e-Defter uygulamasını yeniden başlatın!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Application.Exit()
                    isFormClosingOnStart = True
                    Return

                Else
                    ' With a working weak connection, table versions are updated through it. The
                    ' UDC table and application data are added only when the APPNAMES table
                    ' exists.
                    MetaBase.UpdateTableVersions(ConnectionTypes.weakconn, False, MetaBase.WaitingType.ProgressBar)
                    If ExistTableInDB(ConnectionTypes.weakconn, "APPNAMES") Then
                        CreateTable("DBSCRIPTS/MASTER_TABLES/UDC") ' Ekstra Versiyonlama için
                        InsertApplicationData()
                    End If
                End If
            End If

            ' The SIN table script runs in both application modes, but only when the master
            ' connection works.
            CreateTable("DBSCRIPTS/MASTER_TABLES/SIN")

        End If
    End Sub
    ''' <summary>
    ''' Returns False only when a stored version exists, is not empty, and is at least
    ''' AspNetObjectsVersion. For example, stored 5 with constant 6 returns True, and so does a NULL
    ''' from MAX over no rows.
    ''' </summary>
    Private Function hasNewAspNetObjectsVersion() As Boolean
        Dim ExistVersion As Object
        ExistVersion = GetExistAspNetObjectsVersion()
        ' AndAlso keeps CStr and CInt from ever running on DBNull.
        If ExistVersion IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(CStr(ExistVersion)) AndAlso CInt(AspNetObjectsVersion) <= CInt(ExistVersion) Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Returns the highest VERSION_ID recorded for ASP_NET, or DBNull when there is none. If
    ''' VERSION_INFO does not exist yet, it is created here and DBNull is returned, so the caller
    ''' treats the objects as new.
    ''' </summary>
    Private Function GetExistAspNetObjectsVersion() As Object
        Dim ExistVersion As Object = DBNull.Value
        Dim sql As String
        Try
            Generics.MasterDal_Helper.Parameters("TABLE_NAME") = "ASP_NET"
            sql = "SELECT MAX(VERSION_ID) FROM VERSION_INFO WHERE TABLE_NAME=@TABLE_NAME"
            ExistVersion = Generics.MasterDal_Helper.ExecuteScalar(sql)
        Catch sqlEx As SqlException
            ' SQL Server error 208 is "invalid object name". Every other SQL error is rethrown
            ' unchanged.
            If sqlEx.Number = 208 Then ' Tablo yoksa oluştur
                sql = "CREATE TABLE [VERSION_INFO] (  [VERSION_ID] [int], [TABLE_NAME] [nvarchar] (50) , " & _
                      "[TARIH] [int] NOT NULL, [ACIKLAMA] [nvarchar] (100)  CONSTRAINT PKVERSION PRIMARY KEY(VERSION_ID,TABLE_NAME))"
                Generics.MasterDal.ExecuteNonQuery(sql)
            Else
                Throw
            End If
        End Try
        Return ExistVersion
    End Function
    ''' <summary>
    ''' Called only after hasNewAspNetObjectsVersion returned True, so the inserted VERSION_ID is
    ''' newer than any stored one and does not collide with the primary key.
    ''' </summary>
    Private Sub WriteToVersionInfo()
        Dim ExistVersion As Object
        ' The existing version is read again only to choose the description: none means "created",
        ' otherwise "updated".
        ExistVersion = GetExistAspNetObjectsVersion()
        Generics.MasterDal_Helper.Parameters("TABLE_NAME") = "ASP_NET"
        Generics.MasterDal_Helper.Parameters("VERSION_ID") = AspNetObjectsVersion
        ' TARIH holds today's OLE Automation date as a whole number of days. Today has no time
        ' part, so CLng loses nothing.
        Generics.MasterDal_Helper.Parameters("TARIH") = CLng(Today.ToOADate)

        If ExistVersion Is DBNull.Value Then
            Generics.MasterDal_Helper.Parameters("ACIKLAMA") = "ASP.NET nesneleri oluşturuldu."

        Else
            Generics.MasterDal_Helper.Parameters("ACIKLAMA") = "ASP.NET nesneleri güncellendi."
        End If
        Dim sql As String = "INSERT INTO VERSION_INFO (TABLE_NAME,VERSION_ID,TARIH,ACIKLAMA) VALUES(@TABLE_NAME,@VERSION_ID,@TARIH,@ACIKLAMA)"
        Generics.MasterDal_Helper.ExecuteNonQuery(sql)
    End Sub
    ''' <summary>
    ''' Returns a one-column table of the names of all user tables (sysobjects xtype 'U') in the
    ''' given database. The name is joined into the query as a three-part prefix, not passed as a
    ''' parameter.
    ''' </summary>
    Private Function GetAllTables(ByVal dbName As String) As DataTable
        Dim DT As DataTable

        Generics.MasterDal_Helper.Parameters("xtype") = "U"
        Dim sql As String = "SELECT NAME FROM " & dbName & "..sysobjects WHERE xtype=@xtype"
        DT = Generics.MasterDal_Helper.ExecuteDataTable(sql, "")

        Return DT
    End Function

#End Region

End Class
