Imports System.Configuration
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Link.Common.Data
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports Xunit
Imports CG = Link.Common.Utils.Generics

' The company choice and its favourites, the smart-card PIN, the devices list, the service access
' test, the user mapping and the company database password, each through its screen's own handlers.
<Collection("StandIns")>
Public Class CompanyAndCardTests

    Public Sub New(fx As StandIns)
        ' Each test joins the work folder set up by the shared collection fixture.
        ScreenSetup.Join(fx.Work)
    End Sub

    ''' <summary>
    ''' Each call builds a new helper on the master connection, so parameters are set on the
    ''' instance that runs the query.
    ''' </summary>
    Private Shared Function Master() As DALHelper
        Return New DALHelper(New DAL(ConnectionTypes.masterconn, False, False, False))
    End Function

    ' The exe configuration file the screens write (My.Application.Info's folder and name).
    Friend Shared Function ExeConfig() As Configuration
        ' The entry assembly is used when there is one, otherwise frmMain's assembly.
        ' OpenExeConfiguration then reads the .config of the exe named by that assembly's folder
        ' and name.
        Dim info As New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(If(Assembly.GetEntryAssembly(), GetType(frmMain).Assembly))
        Return ConfigurationManager.OpenExeConfiguration(info.DirectoryPath & "\" & info.AssemblyName & ".exe")
    End Function

    Private Shared Function Bar(f As Form) As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
        Return CType(Ui.Member(f, "uebSirketSec"), Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)
    End Function

    <Fact>
    Public Sub ChoosingTheSecondCompanyWritesItsDatabaseAndAFavouriteIsListedFirst()
        ' keep holds the detail database name, so Finally can point the user connection back at it
        ' whatever the asserts do.
        Dim keep = CG.DetailDbName
        Dim m = Master()
        ' Favourites are cleared first, so with an empty InitialDbName the list shows every
        ' company.
        m.ExecuteNonQuery("DELETE FROM SIN WHERE SSection='FavoriteCompanies'")
        Try
            Dim f As New frmSirketSec With {.InitialDbName = ""}
            f.Show()
            ' The group captions are read through CallByName and compared in display order.
            Dim all = Bar(f).Groups.Cast(Of Object).Select(Function(g) CStr(CallByName(g, "Text", CallType.Get))).ToList()
            Assert.Equal({"Deneme Sanayi Ltd. Şti.", "Örnek Ticaret A.Ş."}, all)
            ' The second seeded company (first by name) is picked and entered.
            Bar(f).ActiveItem = Bar(f).Groups(0).Items(0)
            Ui.Invoke(f, "toolOk_Click", Nothing, EventArgs.Empty)
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal("YNS00002", CG.DetailDbName)
            ' The choice is checked both in memory and in the exe config file written to disk.
            Assert.Equal("YNS00002", ExeConfig().AppSettings.Settings("DefaultDatabase").Value)
            Assert.Equal("Deneme Sanayi Ltd. Şti.", f.SelectedCompanyName)

            ' Entering it made it a favourite: the next list holds it alone, "all" lists both.
            Dim again As New frmSirketSec
            again.Show()
            Assert.Equal({"Deneme Sanayi Ltd. Şti."}, Bar(again).Groups.Cast(Of Object).Select(Function(g) CStr(CallByName(g, "Text", CallType.Get))))
            Ui.Invoke(again, "toolRefresh_Click", Nothing, EventArgs.Empty)
            Assert.Equal(2, Bar(again).Groups.Count)
            again.Close()

            ' The favourites screen lists every company with the favourite checked.
            Dim fav As New frmFavoriteCompanies
            fav.Show()
            Dim items = CType(Ui.Member(fav, "lvFavoriteCompanies"), Infragistics.Win.UltraWinListView.UltraListView).Items
            ' Item keys are database names, and only YNS00002 may be checked.
            Assert.Equal({"YNS00002"}, items.Cast(Of Infragistics.Win.UltraWinListView.UltraListViewItem).Where(Function(i) i.CheckState = CheckState.Checked).Select(Function(i) i.Key.ToString))
            fav.Close()
        Finally
            ' The user connection string is restored to the database that was active before the
            ' test.
            CG.ChangeConnectionStringSetting("userconn", CG.ConnectionStringSectionType.DbName, keep, False)
        End Try
    End Sub

    <Fact>
    Public Sub ARememberedPinIsUsedWithoutAskingAndAWrongOneIsRefused()
        Dim pin As New frmSmartCardPin
        pin.Show()
        ' A wrong PIN comes first. The error message must appear and the dialog must not close
        ' with OK.
        CType(Ui.Member(pin, "txtPIN"), Control).Text = "9999"
        Dim shown = Ui.WithDialogs(Sub() Ui.Invoke(pin, "toolOk_Click", Nothing, EventArgs.Empty))
        Assert.Contains("Hatalı PIN girişi yaptınız!", shown)
        Assert.NotEqual(DialogResult.OK, pin.DialogResult)

        CType(Ui.Member(pin, "txtPIN"), Control).Text = StandIns.Pin
        ' With chkRemember checked, the correct PIN closes the dialog and is saved under SCData
        ' plus the tax number.
        CallByName(Ui.Member(pin, "chkRemember"), "Checked", CallType.Let, True)
        Ui.Invoke(pin, "toolOk_Click", Nothing, EventArgs.Empty)
        Assert.Equal(DialogResult.OK, pin.DialogResult)
        Dim saved = ExeConfig().AppSettings.Settings("SCData" & StandIns.Vkn).Value
        ' The stored value must differ from the PIN, so it is not kept as typed.
        Assert.NotEqual(StandIns.Pin, saved)

        ' The next start reads the settings again and the core's PIN callback answers with no dialog.
        Dim cached = GetType(CG.CommonGenerics).GetField("_config", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim keep = cached.GetValue(Nothing)
        Try
            cached.SetValue(Nothing, ExeConfig())
            ' asked must be empty: the PIN callback answers from the stored setting without
            ' opening a dialog.
            Dim asked = Ui.WithDialogs(Sub() Assert.Equal(StandIns.Pin, Generics.JournalObject.SmartCardPinProc.Invoke()))
            Assert.Empty(asked)
        Finally
            cached.SetValue(Nothing, keep)
        End Try
    End Sub

    <Fact>
    Public Sub TheTestCertificateIsListedAndAnExpiredOneIsRed()
        Dim card = Environment.GetEnvironmentVariable("EDEFTER_CARD_PFX")
        ' The second card file goes into an expired subfolder next to the first card file.
        Dim expired = Path.Combine(Path.GetDirectoryName(card), "expired", "old.pfx")
        Link.Genel.Signature.SignatureHelper.MakeTestCard(expired, "1111111111", "1", -2)
        ' The variable is widened to two semicolon-separated paths. Finally restores the single
        ' path.
        Environment.SetEnvironmentVariable("EDEFTER_CARD_PFX", card & ";" & expired)
        Try
            Dim f As New frmTempDevices
            f.Show()
            Dim until = Now.AddSeconds(30)
            ' The device list fills while tmrMain is enabled. The loop pumps messages until the
            ' timer stops, for at most 30 seconds.
            Do While CType(Ui.Member(f, "tmrMain"), Timer).Enabled AndAlso Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Dim grid = CType(Ui.Member(f, "grdDevices"), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim t = CType(grid.DataSource, DataTable)
            ' Each Certificates value ends with a comma. The first row is the tax-number card and
            ' the second is the expired one.
            Assert.Equal({StandIns.Vkn & ",", "1111111111,"}, t.Rows.Cast(Of DataRow).Select(Function(r) r("Certificates").ToString))
            Assert.NotEqual(Drawing.Color.Red, grid.Rows(0).Appearance.BackColor)
            Assert.Equal(Drawing.Color.Red, grid.Rows(1).Appearance.BackColor)
            ' The PFX type lists the file given in the PFX box alone.
            Dim cbo = CType(Ui.Member(f, "cboCardType"), ToolStripComboBox)
            ' With SoftPFX chosen and the PFX box naming only the expired file, a refresh lists
            ' that file alone.
            cbo.SelectedItem = cbo.Items.Cast(Of Infragistics.Win.ValueListItem).First(Function(i) i.DataValue.ToString = Link.Genel.Signature.KeyOrSmartCardSignManager.KeyCardType.SoftPFX.ToString)
            CType(Ui.Member(f, "txtPFXPath"), ToolStripTextBox).Text = expired
            Ui.Invoke(f, "btnRefresh_Click", Nothing, EventArgs.Empty)
            until = Now.AddSeconds(30)
            Do While CType(Ui.Member(f, "tmrMain"), Timer).Enabled AndAlso Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Assert.Equal({"1111111111,"}, CType(grid.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("Certificates").ToString))
            f.Close()
        Finally
            Environment.SetEnvironmentVariable("EDEFTER_CARD_PFX", card)
        End Try
    End Sub

    <Fact>
    Public Sub ServiceAccessShowsAStandInUpAndAWrongAddressDown()
        Dim m = Master()
        ' up is the configured service address. The second address in the loop must not report
        ' success.
        Dim up = CG.Config.AppSettings.Settings("GIBServiceAddress").Value
        Dim states As New List(Of String)
        Try
            For Each address In {up, "http://127.0.0.1:1/"}
                ' Each pass replaces the EDefterServices section with a single entry 1 that holds
                ' the address under test. Finally removes the section.
                m.ExecuteNonQuery("DELETE FROM SIN WHERE SSection='EDefterServices'")
                m.Parameters("v") = address
                m.ExecuteNonQuery("INSERT INTO SIN (SSection, SEntry, SValue) VALUES ('EDefterServices', '1', @v)")
                Dim f As New frmServiceAccess
                Ui.WithDialogs(Sub() f.Show())
                ' The wait dialog stays until the background test ends; the messages are answered.
                Ui.WithDialogs(Sub() Ui.Invoke(f, "toolTest_Click", Nothing, EventArgs.Empty),
                               Function(text) If(text = "WaitAMoment", DialogResult.None, DialogResult.OK))
                ' The test outcome text is read from row 0's Exception cell.
                Dim grid = CType(Ui.Member(f, "grdServiceAddresses"), Infragistics.Win.UltraWinGrid.UltraGrid)
                states.Add(grid.Rows(0).Cells("Exception").Value.ToString)
                f.Close()
            Next
        Finally
            m.ExecuteNonQuery("DELETE FROM SIN WHERE SSection='EDefterServices'")
        End Try
        Assert.Equal("Bağlantı başarılı!", states(0))
        Assert.NotEqual("Bağlantı başarılı!", states(1))
    End Sub

    <Fact>
    Public Sub AnActiveDirectoryUserIsMappedAndTheMappingDeleted()
        Dim m = Master()
        ' MUHASEBE1's EDefterKullaniciSeviyesi is set to 3 before the mapping form lists users.
        m.ExecuteNonQuery("UPDATE GROUPANDUSERS SET EDefterKullaniciSeviyesi=3 WHERE GUName='MUHASEBE1'")
        Dim ad = "DOMAIN\ayse"
        Dim f As New frmUserMapping With {.UserName_ActiveDirectory = ad}
        Ui.WithDialogs(Sub() f.Show())
        Dim bar = CType(Ui.Member(f, "uebKullaniciSec"), Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)
        bar.ActiveItem = bar.Groups("USERS").Items("MUHASEBE1")
        Ui.WithDialogs(Sub() Ui.Invoke(f, "toolOk_Click", Nothing, EventArgs.Empty))
        Assert.Equal(DialogResult.OK, f.DialogResult)
        Dim msg = ""
        ' GetERPUserMapping returns the ERP user now mapped to the directory name.
        Assert.Equal("MUHASEBE1", Generics.GetERPUserMapping(ad, msg))

        Dim again As New frmUserMapping With {.UserName_ActiveDirectory = ad}
        again.Show()
        ' The delete asks for confirmation, and the callback answers Yes.
        Ui.WithDialogs(Sub() Ui.Invoke(again, "toolDeleteMapping_Click", Nothing, EventArgs.Empty), Function(text) DialogResult.Yes)
        Assert.Equal("", Generics.GetERPUserMapping(ad, msg))
    End Sub

    <Fact>
    Public Sub ACompanyDatabasePasswordThatCannotBeStoredIsReportedOnceAndNotTakenAsSaved()
        ' No such company database: the insert into its SIN table and the update after it both fail.
        For Each silent In {False, True}
            ' Both passes target a company database that does not exist. In neither pass may the
            ' dialog close with OK. The silent pass shows nothing, and the other shows exactly one
            ' message with the error detail after a fixed prefix.
            Dim f As New frmSolarPwd(1, "YOKBOYLEVT") With {._RunSilent = silent}
            CType(Ui.Member(f, "txtPIN"), Control).Text = "yeni"
            Dim shown = Ui.WithDialogs(Sub() Ui.Invoke(f, "toolOk_Click", Nothing, EventArgs.Empty))
            Assert.NotEqual(DialogResult.OK, f.DialogResult)
            If silent Then
                Assert.Empty(shown)
            Else
                Assert.StartsWith("Şirket veritabanı şifre kaydetme işlemi başarısız! Hata Detayı: ", CStr(Assert.Single(shown)))
            End If
        Next
    End Sub
End Class
