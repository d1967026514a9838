Imports System.Configuration
Imports Link.Common.Data
Imports Link.Genel.eDefter.Utils
Imports Link.Common.Controls
Imports Link.Genel.Signature

''' <summary>
''' Company picker dialog. It loads companies into the explorer bar as groups, one per company code,
''' each holding items for databases or fiscal periods. On confirmation it rewrites the "userconn"
''' connection string and the DefaultDatabase app setting, and it returns OK only when the choice
''' differs from InitialDbName.
''' </summary>
Public Class frmSirketSec
    Private _selectedCompanyName As String = Nothing
    Private _selectedCompanyKey As String = Nothing
    Private _selectedServer As String = Nothing
    ''' <summary>
    ''' Database name the dialog treats as already in use. Picking it closes the dialog without
    ''' changing any settings. The load handler fills it from DetailDbName when the caller leaves it
    ''' Nothing.
    ''' </summary>
    Private _initialDbName As String = Nothing

    Private _smartCardSeialNumber As String


    ''' <summary>
    ''' Filled only by SelectSirket when a different database is chosen; otherwise it stays Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedCompanyName() As String
        Get
            Return _selectedCompanyName
        End Get
    End Property
    ''' <summary>
    ''' Company code without the "YNS" text. On the group path it is the group key, and prefixing
    ''' "YNS" to that key gives the database name.
    ''' </summary>
    Public ReadOnly Property SelectedCompanyKey() As String
        Get
            Return _selectedCompanyKey
        End Get
    End Property

    Public ReadOnly Property SelectedServer() As String
        Get
            Return _selectedServer
        End Get
    End Property

    Public Property InitialDbName() As String
        Get
            Return _initialDbName
        End Get
        Set(ByVal value As String)
            _initialDbName = value
        End Set
    End Property

    Private Sub frmSirketSec_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Set before the first load so that SelectSirket has a value to compare the chosen
        ' database against.
        If _initialDbName Is Nothing Then
            _initialDbName = Link.Common.Utils.Generics.DetailDbName
        End If
        SirketleriYukle(True)
    End Sub

    Private Sub uebSirketSec_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uebSirketSec.DoubleClick
        ' The handler treats the double click as MouseEventArgs and uses its point to find the
        ' group under the cursor, not just the active group.
        Dim group As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = uebSirketSec.GroupFromPoint(DirectCast(e, System.Windows.Forms.MouseEventArgs).Location)
        If group IsNot Nothing Then
            ' With no active item, the first item of the clicked group becomes active, or the
            ' group itself when it is empty, so SelectSirket has something to resolve.
            If uebSirketSec.ActiveItem Is Nothing Then
                If group.Items.Count > 0 Then
                    uebSirketSec.ActiveItem = group.Items(0)
                Else
                    uebSirketSec.ActiveGroup = group
                End If
            End If
            SelectSirket(False)
        End If

    End Sub
    Private Sub toolOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolOk.Click
        SelectSirket(False)
    End Sub

    ''' <summary>
    ''' Appends groups and items to uebSirketSec from the master database; callers clear Groups
    ''' first. In eDefter, loadFavorites limits the list to favorite databases, while the Logo list
    ''' is always loaded in full.
    ''' </summary>
    Private Sub SirketleriYukle(ByVal loadFavorites As Boolean)
        Dim grp As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = Nothing
        Dim item As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = Nothing
        Dim sql As String
        ' Each eDefter row carries a server name and uses the last five characters of SQLDBName as
        ' the company code. Logo rows give one row per SDK entry of type 1, with its start date.
        If Generics.EBookApplication = Enums.EBookApplicationType.eDefter Then
            Dim sirketAdlari As New List(Of String)

            toolRefresh.Visible = True
            toolListFavorites.Visible = True
            If loadFavorites Then
                sirketAdlari = GetFavoriteList()
            End If

            sql = "SELECT C.CompanyName AS SIRKETADI,C.SQLDBName AS VTADI,P.SQLServerName AS SERVERNAME,RIGHT(C.SQLDBName,5) AS SIRKETKOD" & _
                " FROM LINKSQLCompanies AS C,LINKSQLParams P WHERE C.SQLDBName=P.SQLDBName AND C.CompanyName <>@CompanyName AND Prod=@Prod "
            ' These parameters live on the shared MasterDal_Helper, so they must be set before
            ' ExecuteDataTable runs.
            Generics.MasterDal_Helper.Parameters.Item("CompanyName") = ""
            Generics.MasterDal_Helper.Parameters.Item("Prod") = "MHS"

            ' Each favorite gets its own parameter. With two favorites the clause becomes "AND
            ' C.SQLDBName IN (@Favorite0,@Favorite1) ". An empty list adds no filter, so every
            ' company is shown.
            If Not IsNothing(sirketAdlari) AndAlso sirketAdlari.Count > 0 Then
                Dim x As Integer
                sql &= "AND C.SQLDBName IN ("
                For x = 0 To sirketAdlari.Count - 1
                    If x > 0 Then
                        sql &= ","
                    End If
                    sql &= "@Favorite" & x.ToString()
                    Generics.MasterDal_Helper.Parameters.Item("Favorite" & x.ToString()) = sirketAdlari(x)
                Next
                sql &= ") "
            End If
            sql &= "ORDER BY C.CompanyName"
        ElseIf Generics.EBookApplication = Enums.EBookApplicationType.eDefterLogo Then
            toolRefresh.Visible = False
            toolListFavorites.Visible = False

            sql = "SELECT SIR.Kod AS SIRKETKOD, KisaAdi AS SIRKETADI,'MUHASEBE6' + SDK.Kod AS VTADI,Tarih AS BASTARIH" & _
                " FROM SIR,SDK WHERE SIR.Kod=SDK.SirketKod AND SDK.Tip=1 ORDER BY KisaAdi,Tarih DESC"
        Else
            ' Any other application type leaves the bar empty.
            Return
        End If

        Dim ds As DataTable = Generics.MasterDal_Helper.ExecuteDataTable(sql, "")

        uebSirketSec.NavigationPaneExpandedState = CType(0, Infragistics.Win.UltraWinExplorerBar.NavigationPaneExpandedState)
        uebSirketSec.GroupSettings.AppearancesSmall.ActiveHeaderAppearance.BackColor = Color.Orange

        ' Grouping works on consecutive rows: a new group starts whenever SIRKETKOD differs from
        ' the last group's key, compared case-insensitively. The ORDER BY must therefore keep one
        ' company's rows together.
        For Each dr As DataRow In ds.Rows
            If Not ValidateSirket(dr) Then Continue For

            If grp Is Nothing OrElse String.Compare(grp.Key, dr("SIRKETKOD").ToString(), True) <> 0 Then
                grp = uebSirketSec.Groups.Add(dr("SIRKETKOD").ToString(), dr("SIRKETADI").ToString())
                grp.Settings.AppearancesSmall.HeaderAppearance.Image = My.Resources.COMPANY3

                grp.Expanded = False
                If Generics.EBookApplication = Enums.EBookApplicationType.eDefter Then
                    ' The server name is kept in the group Tag, where SelectSirket reads it back.
                    grp.Tag = dr("SERVERNAME").ToString()
                End If
            End If

            If Generics.EBookApplication = Enums.EBookApplicationType.eDefterLogo Then
                ' BASTARIH is an OLE Automation date. The period ends one day before the same date
                ' a year later, so a start on day 1 of month 1 of year Y gives an end on day 31 of
                ' month 12 of year Y and an item Tag of Y.
                Dim sdkBas As Date = Date.FromOADate(CDbl(dr("BASTARIH")))
                Dim sdkBit As Date = New Date(sdkBas.Year + 1, sdkBas.Month, sdkBas.Day)
                sdkBit = DateAdd(DateInterval.Day, -1, sdkBit)
                item = grp.Items.Add(dr("VTADI").ToString(), sdkBas.ToString("d MMMM yyyy") & " - " & sdkBit.ToString("d MMMM yyyy") & " Mali Dönemi")
                ' SelectSirket passes this year Tag to SetCompanyDb.
                item.Tag = sdkBit.Year.ToString()
            Else
                item = grp.Items.Add(dr("VTADI").ToString(), "Şirket Kodu - " & dr("VTADI").ToString().Substring(3))
            End If


            item.Settings.AppearancesSmall.Appearance.Image = My.Resources.PERIOD
            item.Settings.AppearancesSmall.ActiveAppearance.Image = My.Resources.ACTIVEPERIOD
            item.Settings.AppearancesSmall.ActiveAppearance.BackColor = Color.DarkOrange

            ' The group holding the current DetailDbName is made active and expanded, so the
            ' current choice shows highlighted.
            If String.Compare(dr("VTADI").ToString, Link.Common.Utils.Generics.DetailDbName, True) = 0 Then
                uebSirketSec.ActiveGroup = grp
                If Not item Is Nothing Then
                    grp.Expanded = True
                    grp.Selected = True
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Şirket, akıllı kart okunduktan sonra listede görüntülenecek
    ''' </summary>
    Private Function ValidateSirket(dr As DataRow) As Boolean
        ' Logo rows are always shown. For eDefter, the company database is opened with a
        ' one-second connect timeout and its entityIdentifier is read. The row is shown when there
        ' is no identifier or in read-only mode; otherwise it is shown only when SmartCardManager
        ' returns an instance for that identifier. Any exception leaves the row visible.
        If Generics.EBookApplication = Enums.EBookApplicationType.eDefterLogo Then Return True
        Try
            Dim sb As New System.Data.SqlClient.SqlConnectionStringBuilder
            sb.DataSource = dr("SERVERNAME").ToString()
            sb.InitialCatalog = dr("VTADI").ToString()
            sb.UserID = sb.InitialCatalog
            sb.Password = "PSW" + sb.InitialCatalog.Substring(3)
            sb.ConnectTimeout = 1

            Dim dataAccess As DAL = New DAL(sb.ConnectionString, False)
            Dim vkn As Object = dataAccess.ExecuteScalar("SELECT entityIdentifier FROM entityInformation")
            If vkn Is Nothing OrElse Defter.RunReadOnly Then
                Return True
            Else
                If SmartCardManager.getInstance(vkn.ToString()) Is Nothing Then
                    Return False
                End If

            End If
        Catch
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Resolves the selection in order: the active item, then the active group's checked item. In
    ''' Logo a period item is required. Without an item, the database is "YNS" plus the group key,
    ''' and the server comes from the group Tag.
    ''' </summary>
    Private Sub SelectSirket(ByVal addToFavoritesOnly As Boolean)
        Dim grp As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = uebSirketSec.ActiveGroup
        Dim item As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = uebSirketSec.ActiveItem
        Dim serverName As String = Nothing
        If item Is Nothing Then
            If grp Is Nothing Then
                LinkMessageBox.Show("Şirket seçimi yapınız!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            Else
                item = grp.CheckedItem
                If item Is Nothing AndAlso Generics.EBookApplication = Enums.EBookApplicationType.eDefterLogo Then

                    LinkMessageBox.Show("Mali Dönem seçimi yapınız!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If
            End If
        End If
        Dim companyDb As String
        If (item Is Nothing) Then
            companyDb = "YNS" & grp.Key
            serverName = grp.Tag.ToString()
        Else
            companyDb = item.Key
        End If

        ' The choice is recorded as a favorite first, so the add-to-favorites button goes through
        ' the same resolution and stops just after this.
        AddToFavorites(companyDb)

        If addToFavoritesOnly Then Return

        ' Choosing the database already in use skips all writes, and Close then ends the dialog
        ' without setting OK.
        If (String.Compare(companyDb, _initialDbName, True) <> 0) Then
            If item Is Nothing Then
                _selectedCompanyName = grp.Text
                _selectedCompanyKey = grp.Key
                _selectedServer = serverName
            Else
                _selectedCompanyName = item.Group.Text
                _selectedCompanyKey = item.Key.Replace("YNS", "")
                If item.Group.Tag IsNot Nothing Then _selectedServer = item.Group.Tag.ToString()
            End If

            ' On the item path only the database part of "userconn" changes. The server part is
            ' rewritten only on the group path, where serverName is set.
            Link.Common.Utils.Generics.ChangeConnectionStringSetting("userconn", Link.Common.Utils.Generics.ConnectionStringSectionType.DBName, companyDb, False)
            If serverName IsNot Nothing Then
                Link.Common.Utils.Generics.ChangeConnectionStringSetting("userconn", Link.Common.Utils.Generics.ConnectionStringSectionType.ServerName, serverName, False)
            End If
            ' Only Logo period items carry a Tag (the end year), so only they reach SetCompanyDb.
            If item IsNot Nothing AndAlso item.Tag IsNot Nothing Then
                Generics.ExtensionObject.SetCompanyDb(companyDb, item.Tag.ToString())
            End If

            ' DefaultDatabase is removed before it is added, because Add on an existing
            ' AppSettings key appends to its value instead of replacing it. The result is saved to
            ' the executable's own config file.
            Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName + ".exe")
            If config.AppSettings.Settings("DefaultDatabase") IsNot Nothing Then
                config.AppSettings.Settings.Remove("DefaultDatabase")
            End If
            config.AppSettings.Settings.Add("DefaultDatabase", companyDb)
            config.Save()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the SValue of every FavoriteCompanies row in SIN. When no table comes back the list
    ''' is empty, which SirketleriYukle treats as no filter.
    ''' </summary>
    Private Function GetFavoriteList() As List(Of String)
        Dim strSql As String
        strSql = "SELECT SValue FROM SIN WHERE SSection=@SSection"
        Generics.MasterDal_Helper.Parameters.Item("SSection") = "FavoriteCompanies"
        Dim favoriteTable As DataTable = Generics.MasterDal_Helper.ExecuteDataTable(strSql, "")
        Dim favoriteList As New List(Of String)

        Dim dr As DataRow
        If Not IsNothing(favoriteTable) Then
            For Each dr In favoriteTable.Rows
                favoriteList.Add(dr("SValue").ToString())
            Next
        End If
        Return favoriteList
    End Function
    ''' <summary>
    ''' Inserts a SIN row with a new GUID as SEntry only when dbName is not yet a favorite. The
    ''' insert text from GetInsertQueryForSIN relies on the parameters set just before it. Errors
    ''' are swallowed, so selection goes on even if saving fails.
    ''' </summary>
    Private Sub AddToFavorites(ByVal dbName As String)
        Dim strSql As String
        strSql = "SELECT SEntry FROM SIN WHERE SSection=@SSection AND SValue=@SValue"
        Generics.MasterDal_Helper.Parameters.Item("SSection") = "FavoriteCompanies"
        Generics.MasterDal_Helper.Parameters.Item("SValue") = dbName
        Try
            If Generics.MasterDal_Helper.ExecuteScalar(strSql) Is Nothing Then

                Generics.MasterDal_Helper.Parameters.Item("SSection") = "FavoriteCompanies"
                Generics.MasterDal_Helper.Parameters.Item("SEntry") = Guid.NewGuid.ToString()
                Generics.MasterDal_Helper.Parameters.Item("SValue") = dbName
                Dim strInsert As String = Generics.GetInsertQueryForSIN()
                Generics.MasterDal_Helper.ExecuteNonQuery(strInsert)
            End If
        Catch
        End Try
    End Sub

    Private Sub toolCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolCancel.Click
        ' Abort lets the caller tell an explicit cancel from a close that changed nothing.
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reloads with loadFavorites False, so refresh lists all companies rather than only favorites.
    ''' DoEvents lets the wait cursor paint before the query runs.
    ''' </summary>
    Private Sub toolRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolRefresh.Click
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()
        uebSirketSec.Groups.Clear()
        SirketleriYukle(False)
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub toolAddToFavorites_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolAddToFavorites.Click
        SelectSirket(True)
    End Sub

    Private Sub toolFavorites_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolFavorites.Click
        Using favoritesForm As New frmFavoriteCompanies()
            Cursor.Current = Cursors.WaitCursor
            Application.DoEvents()
            ' The list is rebuilt with the favorites filter only when the favorites form returns
            ' OK.
            If favoritesForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                uebSirketSec.Groups.Clear()
                SirketleriYukle(True)
            End If
        End Using
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub uebSirketSec_KeyDown(sender As Object, e As KeyEventArgs) Handles uebSirketSec.KeyDown
        ' Enter confirms the selection the same way the OK button does.
        If e.KeyCode = Keys.Enter Then
            SelectSirket(False)
        End If
    End Sub
End Class
