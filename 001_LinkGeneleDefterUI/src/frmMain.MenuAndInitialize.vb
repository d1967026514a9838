' Sets up the main form's startup path and routes its menu, toolbar and tree events to ShowForm.
' LoadOperations first calls LinkInitialize, which points the "userconn" connection string at the
' detail database for the configured application type. It then stops if that call flagged a
' closing start. Otherwise it builds the toolbar and menu and, if the archive base folder changed,
' rewrites every period's archive before committing or rolling back all pending database
' transactions together. The flags isFormClosingOnStart, archiveFoldersChanging, isFormShown and
' isFormLoaded carry state between these steps and the event handlers.
Imports Infragistics.Win.UltraWinToolbars
Imports Link.Common.Res
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports System.IO
Imports System.Windows
Imports Infragistics.Win.UltraWinStatusBar
Imports Link.Common.Utils
Imports Link.Common.Metabase
Imports Link.Common.Controls.Dialogs
Imports Link.Common.Controls
Imports Link.Genel.eDefter.Utils.Enums
Imports System.Data.SqlClient
Imports Link.Genel.eDefter.Utils

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Variables "

#End Region

    ''' <summary>
    ''' Fills the login company combo from the companies loaded for the mapped login name. Each
    ''' item's value is the VTADI column, its text is SIRKETADI and its Tag is the source row. The
    ''' whole DataSet is kept on the combo's Tag.
    ''' </summary>
    Private Sub frmLogin_CompanyItemsRequested(cmbSirket As WinEditors.WinComboEditor) Handles frmLogin.CompanyItemsRequested
        Dim p_Dset As DataSet
        Dim item As ValueListItem

        Dim strUsername As String = GetLoginName_ForCompany(frmLogin.Username)

        p_Dset = Link.Genel.eDefter.Utils.Generics.ExtensionObject.LoadCompanies(strUsername)
        cmbSirket.Items.Clear()
        For Each p_Dr As DataRow In p_Dset.Tables(0).Rows
            item = New ValueListItem(p_Dr("VTADI"), p_Dr("SIRKETADI").ToString())
            item.Tag = p_Dr
            cmbSirket.Items.Add(item)
        Next
        cmbSirket.Tag = p_Dset

    End Sub

    ''' <summary>
    ''' Saves the tree's expand state for MasterDbUser before rebuilding the menu, so the rebuilt
    ''' tree can start from the saved state.
    ''' </summary>
    Private Sub tbmAdmin_AfterCustomizeDialogClosed(sender As Object, e As EventArgs) Handles tbmMain.AfterCustomizeDialogClosed
        menuTreeAdmin.SaveExpandState(MasterDbUser)
        RePopulateMenu()
    End Sub

    Private Sub tbmAdmin_ToolClick(sender As Object, e As ToolClickEventArgs) Handles tbmMain.ToolClick
        ' Tool clicks are ignored until isFormShown is set, so clicks during startup open nothing.
        If isFormShown = False Then Exit Sub

        ShowForm(e.Tool.Key)
    End Sub

    Private Sub menuTreeAdmin_KeyPress(sender As Object, e As KeyPressEventArgs) Handles menuTreeAdmin.KeyPress
        ' Enter on the tree opens the form whose key is stored in the active node's Tag, the same
        ' key a double-click uses.
        If e.KeyChar = ChrW(Keys.Enter) Then
            ShowForm(DirectCast(sender, MenuTree).ActiveNode.Tag.ToString())
        End If
    End Sub

    Private Sub menuTreeAdmin_Resize(sender As Object, e As EventArgs) Handles menuTreeAdmin.Resize
    End Sub

    Private Sub menuTreeAdmin_NodeDoubleClick(sender As Object, ActiveNode As Infragistics.Win.UltraWinTree.UltraTreeNode) Handles menuTreeAdmin.NodeDoubleClick
        ShowForm(ActiveNode.Tag.ToString())
    End Sub

    Private Sub statusBarAdmin_PanelDoubleClick(ByVal sender As Object, ByVal e As PanelClickEventArgs) Handles statusBarAdmin.PanelDoubleClick
    End Sub

    ''' <summary>
    ''' Points "userconn" at DetailDbName with a password chosen by application type, then runs the
    ''' schema, period and signature setup. An unknown type shows an error, exits and sets
    ''' isFormClosingOnStart for LoadOperations to check.
    ''' </summary>
    Private Sub LinkInitialize()
        If EBookApplication = EBookApplicationType.Individual Then
            ChangeConnectionStringSetting("userconn", ConnectionStringSectionType.DbName,
                                          DetailDbName, False)
            ' The password is "PSW" followed by DetailDbName from its fourth character on, so the
            ' name needs at least three characters. For example, "ABC2023" gives "PSW2023".
            ChangeConnectionStringSetting("userconn", ConnectionStringSectionType.Password,
                                          "PSW" & DetailDbName.Substring(3), False)
            MuhasebePwd = "PSW" & DetailDbName.Substring(3)
        ElseIf EBookApplication = EBookApplicationType.Multi Then
            ' In multi mode an already set MuhasebePwd is kept; only an empty one is read from
            ' MuhasebeDal's connection string.
            If String.IsNullOrEmpty(MuhasebePwd) Then
                Dim conSBF As SqlConnectionStringBuilder = New SqlConnectionStringBuilder(MuhasebeDal.ConnectionString)
                MuhasebePwd = conSBF.Password
            End If
            ChangeConnectionStringSetting("userconn", ConnectionStringSectionType.DbName,
                                          DetailDbName, False)
            ChangeConnectionStringSetting("userconn", ConnectionStringSectionType.Password,
                                          MuhasebePwd, False)
            ' Reads "userconn" after the changes above and swaps only the catalog to MasterDbName.
            ' The test therefore uses the new password against the master database.
            Dim theCSBuilder As SqlConnectionStringBuilder =
                    New SqlConnectionStringBuilder(Config.ConnectionStrings.ConnectionStrings("userconn").ConnectionString)
            theCSBuilder.InitialCatalog = MasterDbName
            Dim masterDAL As Link.Common.Data.DAL = New Link.Common.Data.DAL(theCSBuilder.ConnectionString, False)
            ' If that connection fails, db owner rights are granted through the separate
            ' "masterconn" connection.
            If (Not masterDAL.TestConnection()) Then
                Link.Common.Admin.Tools.GrantDbOwner2User(Config.ConnectionStrings.ConnectionStrings("masterconn").
                                                                    ConnectionString, MasterDbName, DetailDbName)
            End If
        Else
            LinkMessageBox.Show("Konfigürasyon dosyasında uygulama tipi belirtilmemiş, programa devam edilemiyor!",
                                Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
            ' Application.Exit does not stop this method, so the flag plus Exit Sub keep the rest
            ' of the startup from running.
            isFormClosingOnStart = True
            Exit Sub
        End If
        ' Table versions on the detail connection are updated first, then the data structure,
        ' active period and signature logging are set up in that order.
        MetaBase.UpdateTableVersions(Link.Common.Data.ConnectionTypes.Detail, False, MetaBase.WaitingType.None)
        CreateDataStructure()
        SetActivePeriod()
        AcitivateSignatureLogging()

        Dim LinkUpdated As Boolean = LinkUpdateCheck()
        ' When the update check returns False, card types are not loaded.
        If Not LinkUpdated Then
            Exit Sub
        End If
        modMain.LoadCardType()
    End Sub

    Private Sub LoadOperations()
        LinkInitialize()
        ' Stops before any UI setup if LinkInitialize gave up on an unknown application type.
        If isFormClosingOnStart Then Exit Sub
        AppImages.SetResource("Link.Genel.eDefter.UI.Resources", GetType(frmMain).Assembly)
        Link.Common.Controls.Dialogs.Generics.WorkMode = CommonDefinitions.myWorkMode
        SysPath("AppPath") = CommonDefinitions.ActivePath
        DbProvider = "System.Data.SqlClient"
        Link.Common.Security.Generics.RuleProvider = Microsoft.Practices.EnterpriseLibrary.Security.AuthorizationFactory.GetAuthorizationProvider("DBRuleProvider")
        VirtualMode = True
        SysPath("Menu") = CommonDefinitions.MenuPath
        Link.Common.Controls.UI.LoadXML(SysPath("Menu"))
        Link.Common.Res.UI.SetControlsLang()
        ' The "frmMain.cus" file in the application folder is removed before the toolbar manager
        ' is keyed to this form and loaded.
        If File.Exists(Path.Combine(My.Application.Info.DirectoryPath, "frmMain.cus")) Then _
            File.Delete(Path.Combine(My.Application.Info.DirectoryPath, "frmMain.cus"))
        tbmMain.SettingsKey = Me.Name
        tbmm = New ToolBarsManagerManipulation(tbmMain, True)
        tbmm.TryLoadManager()
        Link.Common.Controls.UI.LoadSecure = False
        Link.Common.Controls.UI.CreateUltraToolBar("DEFTERTOOLBAR", tbmMain)
        ' The toolbar is made the main menu bar only if CreateUltraToolBar actually produced it.
        If tbmMain.Toolbars.Exists("DEFTERTOOLBAR") Then
            tbmMain.Toolbars("DEFTERTOOLBAR").IsMainMenuBar = True
        End If
        Dim ArchiveBaseChanged As Boolean
        Dim OldArchiveFolder As DirectoryInfo = Nothing
        Dim OldArchiveFolderForYear As DirectoryInfo = Nothing
        Dim NewArchiveFolder As DirectoryInfo = Nothing
        Dim NewArchiveFolderForYear As DirectoryInfo = Nothing
        ' The four folder variables start as Nothing and are filled by this call. Only the old
        ' per-year folder is used below, as the backup source.
        ArchiveBaseChanged = ArchiveFolderNeedsToBeChanged(MuhasebeDal, NewArchiveFolder, OldArchiveFolder, NewArchiveFolderForYear, OldArchiveFolderForYear)
        If ArchiveBaseChanged Then
            ' archiveFoldersChanging stays True for the whole archive rewrite and is reset
            ' afterwards.
            archiveFoldersChanging = True
            ' This backs up the tax number's folder (all its years) before any period's archive is changed.
            Link.Genel.eDefter.Utils.Generics.GirilenVKNyeAitTumYillariYedekle(OldArchiveFolderForYear.FullName)
            Dim res As List(Of ChangeExistingDefterArsivResult) = ChangeExistingDefterArsivForAllPeriods()
            Dim ArchiveBaseChangeError As Boolean
            ArchiveBaseChangeError = False
            Dim ArchiveFilesChangedConcatString As String
            ArchiveFilesChangedConcatString = String.Empty
            Dim ArchiveFilesChangedWithError As String
            ArchiveFilesChangedWithError = String.Empty
            ' A null or empty result list skips the commit, the rollback and both messages.
            If (res IsNot Nothing) AndAlso (res.Count > 0) Then
                For Each result As ChangeExistingDefterArsivResult In res
                    If IsNothing(result) Then Continue For
                    ' Successful results are logged at debug level. Failed results set the error
                    ' flag and, if they carry an exception, also add its message to the log and
                    ' the error text.
                    If result.Result = True Then
                        Logger.Debug(result.Message)
                        ArchiveFilesChangedConcatString &= result.Message & vbCrLf & vbCrLf
                    Else
                        ArchiveBaseChangeError = True
                        If IsNothing(result.Ex) Then
                            Logger.Debug(result.Message)
                            ArchiveFilesChangedWithError &= result.Message & vbCrLf & vbCrLf
                        Else
                            Logger.Error(result.Message & vbCrLf & result.Ex.Message)
                            ArchiveFilesChangedWithError &= result.Message & vbCrLf & result.Ex.Message & vbCrLf
                        End If
                    End If
                Next
                ' Uses the keys 1 through Count as indexes. One failed period rolls back every
                ' database that has an open transaction; with no failures all of them are
                ' committed.
                For index As Integer = 1 To Link.Genel.eDefter.Utils.Generics.JournalObject.MuhasebeDataBaseForArchiveChange.Keys.Count
                    If ArchiveBaseChangeError = True Then
                        If Not IsNothing(Link.Genel.eDefter.Utils.Generics.JournalObject.MuhasebeDataBaseForArchiveChange(index).Transaction) Then
                            Link.Genel.eDefter.Utils.Generics.JournalObject.MuhasebeDataBaseForArchiveChange(index).Rollback()
                        End If
                    Else
                        Link.Genel.eDefter.Utils.Generics.JournalObject.MuhasebeDataBaseForArchiveChange(index).Commit()
                    End If
                Next
                ' The success summary appears only when not silent, at least one change succeeded
                ' and nothing failed. Errors are shown in a separate message.
                If (Not runSilent) AndAlso (Not String.IsNullOrEmpty(ArchiveFilesChangedConcatString)) AndAlso String.IsNullOrEmpty(ArchiveFilesChangedWithError) AndAlso (ArchiveBaseChangeError = False) Then
                    LinkMessageBox.Show(Me, ArchiveFilesChangedConcatString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                If (Not runSilent) AndAlso Not String.IsNullOrEmpty(ArchiveFilesChangedWithError) Then
                    LinkMessageBox.Show(Me, ArchiveFilesChangedWithError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
            archiveFoldersChanging = False
        End If
        menuTreeAdmin.MenuName = "DEFTER"
        RePopulateMenu()
        AppImages.SetGlobalResource()

        tabbedMdiMananger.Enabled = True
        Link.Common.Res.UI.SetControlsLang()
        Me.BackgroundImage = My.Resources.linkbackblue
        Me.BackgroundImageLayout = ImageLayout.Stretch
        ' The layout in dmmain.xml under the Script path is loaded only if that file exists.
        If File.Exists(String.Concat(SysPath("Script"), "\dmmain.xml")) = True Then _
            dmMain.LoadFromXML(String.Concat(SysPath("Script"), "\dmmain.xml"))
        ' isFormLoaded is set only after every step above has finished.
        isFormLoaded = True

    End Sub

End Class
