Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Link.Common.Data
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports Xunit

' The main window (frmMain): the command-line runs its ExecuteBatchOperations makes (the exe run
' as a scheduler runs it, with this test's configuration), the product version choice of the start,
' the archive tree and the tab view key.
<Collection("StandIns")>
Public Class MainWindowTests
    Private Const BF = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    Private ReadOnly _s As StandIns

    Public Sub New(s As StandIns)
        _s = s
        ScreenSetup.Join(s.Work)
    End Sub

    ' The exe run from a folder of its own (its config: this test's connection strings and stand-ins,
    ' the update check bypassed as its setting allows, the card's PIN remembered as the PIN dialog's
    ' "Hatırla" keeps it), signing in as an ERP user of the PWD table.
    ' Returns the exit code (the low byte on Linux).
    Friend Function Batch(ParamArray args() As String) As Integer
        Dim bin = AppDomain.CurrentDomain.BaseDirectory, dir = Path.Combine(_s.Work, "batch")
        If Not Directory.Exists(dir) Then
            Process.Start("cp", $"-r ""{bin.TrimEnd("/"c)}"" ""{dir}""").WaitForExit()
            Dim crypt = Path.Combine(dir, "Link.Common.Security.Cryptography.Crypt.dll")
            For Each arch In {"x86", "x64"}
                Directory.CreateDirectory(Path.Combine(dir, arch))
                File.Copy(crypt, Path.Combine(dir, arch, Path.GetFileName(crypt)), True)
            Next
            Dim config = Path.Combine(dir, "LinkGeneleDefterUI.exe.config")
            Dim doc = XDocument.Load(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
            For Each e In doc.Root.Element("connectionStrings").Elements("add")
                e.SetAttributeValue("connectionString", Link.Common.Utils.Generics.ConnectionStrings(CStr(e.Attribute("name"))))
            Next
            For Each e In doc.Root.Element("appSettings").Elements("add").Where(Function(x) CStr(x.Attribute("key")).StartsWith("GIB"))
                e.SetAttributeValue("value", Link.Common.Utils.Generics.Config.AppSettings.Settings(CStr(e.Attribute("key"))).Value)
            Next
            doc.Root.Element("appSettings").Add(New XElement("add", New XAttribute("key", "ByPassLinkUpdateCheck"), New XAttribute("value", "True")))
            doc.Root.Element("appSettings").Add(New XElement("add", New XAttribute("key", "SCData" & StandIns.Vkn), New XAttribute("value", Link.Common.Security.Cryptography.Tools.EncryptText(StandIns.Pin))))
            doc.Save(config)
        End If
        Dim master As New DALHelper(New DAL(ConnectionTypes.masterconn, False, False, False))
        Try
            master.ExecuteNonQuery("CREATE TABLE PWD (Kod nvarchar(20) NOT NULL, Sifre nvarchar(100) NULL, eDefterYetkiSeviye int NULL)")
        Catch ex As Exception ' the seed's own
        End Try
        master.Parameters("s") = Activator.CreateInstance(Assembly.LoadFrom(Path.Combine(dir, "x86", "Link.Common.Security.Cryptography.Crypt.dll")).GetType("Link.Common.Security.Cryptography.Crypt")).Crypto("sifre1")
        master.ExecuteNonQuery("DELETE FROM PWD WHERE Kod='ADMIN'")
        master.ExecuteNonQuery("INSERT INTO PWD (Kod, Sifre, eDefterYetkiSeviye) VALUES ('ADMIN', @s, 3)")
        Dim p = Process.Start(New ProcessStartInfo("mono", $"""{Path.Combine(dir, "LinkGeneleDefterUI.exe")}"" " & String.Join(" ", args)) With {.UseShellExecute = False})
        If Not p.WaitForExit(180000) Then p.Kill()
        Return p.ExitCode
    End Function

    <Fact>
    Public Sub Command_line_unknown_action_and_trial_balance_sync_end_with_their_codes()
        Assert.Equal(298 And 255, Batch("Q", "YNS00001", "YNS00001", "ADMIN", "sifre1"))
        Assert.Equal(111, Batch("M", "YNS00001", "YNS00001", "ADMIN", "sifre1", "2024", "1"))
    End Sub

    <Fact>
    Public Sub Command_line_R_makes_the_next_months_signed_books_and_berats_and_a_new_G_run_sends_them_and_archives_the_month()
        ' the sign server of the definitions (a local address), holding the card's PIN
        Dim master As New DALHelper(New DAL(ConnectionTypes.masterconn, False, False, False))
        Dim detail As New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False))
        Dim up = Link.Common.Utils.Generics.Config.AppSettings.Settings("GIBServiceAddress").Value
        Dim dir = Environment.GetEnvironmentVariable(Link.Genel.Signature.SignService.FOLDER_ENVIRONMENT_VARIABLE)
        ' the books in the archive's folder levels, which the start's archive check reads them back by
        ScreenSetup.SetFolderLevels("journal", "ledger")
        Try
            Environment.SetEnvironmentVariable(Link.Genel.Signature.SignService.FOLDER_ENVIRONMENT_VARIABLE, Path.Combine(_s.Work, "imzasunucu"))
            master.Parameters("v") = up
            master.ExecuteNonQuery("DELETE FROM SIN WHERE SSection='EDefterServices'")
            master.ExecuteNonQuery("INSERT INTO SIN (SSection, SEntry, SValue) VALUES ('EDefterServices', '1', @v)")
            Link.Genel.Signature.SignService.Initialize(up)
            Link.Genel.Signature.SignService.SavePIN2Service(StandIns.Vkn, Link.Common.Security.Cryptography.Tools.EncryptText(StandIns.Pin), "")

            ' an R without the user ends with the start's failure code
            Assert.Equal(101, Batch("R", "YNS00001", "YNS00001"))
            Assert.Equal(106, Batch("R", "YNS00001", "YNS00001", "ADMIN", "sifre1"))
            ' the month's journal and ledger: signed, each with its berat beside it
            Const Month = "SELECT * FROM documentInformation WHERE periodCoveredStart=(SELECT MAX(periodCoveredStart) FROM documentInformation)"
            Dim rows = detail.ExecuteDataTable(Month).Select()
            Assert.Equal(2, rows.Length)
            For Each r In rows
                Dim book = Path.Combine(r("documentPath").ToString, r("documentName").ToString)
                Assert.Contains("SignatureValue", File.ReadAllText(book))
                Assert.Contains("SignatureValue", File.ReadAllText(Defter.BeratPathOf(book)))
            Next

            ' G takes that month up again: GİB gets its berats (journal, ledger, report), the month is
            ' archived, and the next run is on the month after
            Dim first = Date.FromOADate(CLng(rows(0)("periodCoveredStart")))
            Assert.Equal(100, Batch("G", "YNS00001", "YNS00001", "ADMIN", "sifre1"))
            Assert.Equal(3, Directory.GetFiles(_s.GibData, StandIns.Vkn & "-" & first.ToString("yyyyMM") & "-*.zip", SearchOption.AllDirectories).Length)
            Assert.All(detail.ExecuteDataTable(Month).Select(), Sub(r) Assert.Equal(CInt(Defter.DefterStatus.Archived), CInt(r("documentStatus"))))
            ' its start moved the year folder, keeping a backup of the tax number's folder beside it
            Assert.NotEmpty(Directory.GetFiles(ScreenSetup.Archive, StandIns.Vkn & "-Yedek-*.zip"))
            ScreenSetup.FreshStart()
            Generics.JournalObject.ValidateJournalPeriod()
            Assert.Equal(first.AddMonths(1), Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate)
        Finally
            detail.ExecuteNonQuery("DELETE FROM SIN WHERE SSection='EDefterWorkFlow'")
            master.ExecuteNonQuery("DELETE FROM SIN WHERE SSection='EDefterServices'")
            ScreenSetup.ClearFolderLevels()
            Environment.SetEnvironmentVariable(Link.Genel.Signature.SignService.FOLDER_ENVIRONMENT_VARIABLE, dir)
        End Try
    End Sub

    ' frmMain made without its constructor (which would take the test host's own arguments for a
    ' command-line run) and laid out by its designer part.
    Private Shared Function MainWindow() As frmMain
        Dim f = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(frmMain)), frmMain)
        GetType(Form).GetConstructor(Type.EmptyTypes).Invoke(f, Nothing)
        GetType(frmMain).GetMethod("InitializeComponent", BF).Invoke(f, Nothing)
        Return f
    End Function

    <Fact>
    Public Sub Archive_tree_lists_the_companys_archived_book()
        Dim book = Path.Combine(ScreenSetup.Archive, "1234567890-202401-Y-000009.xml")
        File.WriteAllText(book, "<defter/>")
        Dim f = MainWindow()
        Try
            Dim tree = CType(GetType(frmMain).GetField("_menuTreeAdmin", BF).GetValue(f), Link.Common.Controls.MenuTree)
            tree.MenuName = "DEFTER"
            tree.RePopulate(CType(GetType(frmMain).GetField("_tbmMain", BF).GetValue(f), Infragistics.Win.UltraWinToolbars.UltraToolbarsManager))
            f.PopulateDefterArsiv()
            Dim folder = tree.Nodes("DEFTER").Nodes("ARSIVDEKI_DEFTERLER").Nodes(ScreenSetup.Archive)
            Assert.True(folder.Nodes.Exists(book))
        Finally
            File.Delete(book)
            f.Dispose()
        End Try
    End Sub

    ' The YNS start's product version (Change_YNSProductID(True) in frmMain's constructor): a set id
    ' is kept; with none the adapter's versions are offered and the chosen one written.
    <Fact>
    Public Sub Start_without_a_product_id_offers_the_adapters_versions_writes_the_chosen_one_and_asks_for_a_restart()
        Dim f = MainWindow(), config = CompanyAndCardTests.ExeConfig()
        Dim start As Action = Sub() GetType(frmMain).GetMethod("Change_YNSProductID", BF, Nothing, {GetType(Boolean)}, Nothing).Invoke(f, {True})
        Dim files = {config.FilePath, AppDomain.CurrentDomain.SetupInformation.ConfigurationFile}, kept = files.Select(AddressOf File.ReadAllText).ToList()
        Try
            Assert.Empty(Ui.WithDialogs(start, Function(t) DialogResult.Cancel))
            config.AppSettings.Settings.Remove("ProductSeries")
            config.Save()
            Dim versions As IEnumerable(Of String) = Nothing
            Dim shown = Ui.WithDialogs(start,
                                       Function(t)
                                           Dim d = Application.OpenForms.OfType(Of frmUygulamaSurumu)().FirstOrDefault()
                                           If d Is Nothing Then Return DialogResult.OK
                                           Dim cbo = CType(Ui.Member(d, "cboUygulamaSurumu"), Infragistics.Win.UltraWinEditors.UltraComboEditor)
                                           versions = cbo.Items.Cast(Of Infragistics.Win.ValueListItem).Select(Function(i) i.DisplayText).ToList()
                                           cbo.Value = "YNMASTER730"
                                           Ui.Invoke(d, "toolOk_Click", Nothing, EventArgs.Empty)
                                           Return d.DialogResult
                                       End Function)
            Application.DoEvents() ' takes Application.Exit's quit message, which would end the next dialog
            Assert.Equal({"6.30", "7.00", "7.10", "7.20", "7.30"}, versions)
            Assert.Equal("0730", CompanyAndCardTests.ExeConfig().AppSettings.Settings("ProductSeries").Value)
            Assert.Contains("Uygulama sürümü değiştirildi. Lütfen e-Defter uygulamasını yeniden başlatın!", shown)
        Finally
            For i = 0 To 1
                File.WriteAllText(files(i), kept(i))
            Next
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Tab_view_key_toggles_tabbed_windows_and_saves_the_choice()
        Dim f = MainWindow()
        GetType(frmMain).GetField("isFormLoaded", BF).SetValue(f, True)
        Dim st = CType(GetType(frmMain).Assembly.GetType("Link.Genel.eDefter.UI.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        Dim was = CBool(st("TABGORUNUM"))
        Try
            GetType(frmMain).GetMethod("ShowForm", BF).Invoke(f, {"TABGORUNUM"})
            Assert.Equal(Not was, CBool(st("TABGORUNUM")))
            Assert.Equal(Not was, CBool(GetType(frmMain).GetField("_tabbedMdiMananger", BF).GetValue(f).Enabled))
            st.Reload()
            Assert.Equal(Not was, CBool(st("TABGORUNUM")))
        Finally
            st("TABGORUNUM") = was
            st.Save()
            f.Dispose()
        End Try
    End Sub
End Class
