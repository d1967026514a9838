Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Link.Common.Data
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports Xunit

' The definitions (frmDefinitions) and the company information (frmEntityInformation), each through
' its screen's own Load and toolbar handlers.
<Collection("StandIns")>
Public Class DefinitionsTests
    ''' <summary>
    ''' Exercises frmDefinitions and frmEntityInformation by filling their controls by name,
    ''' invoking their private Load and toolbar handlers, and reading back the master SIN settings,
    ''' the detail documentInformation and entityInformation tables and the book files produced.
    ''' MakeJournal reuses BookTests' private ApproveNextPeriod, has a workflow panel create that
    ''' period's journal and returns the newest journal record, so each call adds another book.
    ''' OpenEntity hands back a filled company form that the tests change further before saving.
    ''' Finally blocks put back the signature settings file, the proxy item, both archive roots, the
    ''' liquidation fields and the user profile that the tests alter.
    ''' </summary>
    Private ReadOnly _s As StandIns

    Public Sub New(s As StandIns)
        _s = s
        ScreenSetup.Join(s.Work)
    End Sub

    Private Shared Function Detail() As DALHelper
        ' A new helper on the detail connection per call, so parameters set on one never reach
        ' another.
        Return New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False))
    End Function

    ' The next period approved (BookTests' set-up) and its journal made by the panel.
    Private Shared Function MakeJournal() As DataRow
        ' ApproveNextPeriod is private and static in BookTests, so it is reached by reflection;
        ' its result gives the approved period's year and month.
        Dim first = CDate(GetType(BookTests).GetMethod("ApproveNextPeriod", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, Nothing))
        Dim panel As New frmDefterWorkFlow()
        Ui.SetField(panel, "_periodYear", first.Year)
        Ui.SetField(panel, "_periodMonth", first.Month)
        ' CreateJournal reads the period from the two fields set just before.
        Ui.Invoke(panel, "CreateJournal")
        ' The highest uniqueID among journals is taken as the book just made.
        Return Detail().ExecuteDataTable("SELECT TOP 1 * FROM documentInformation WHERE entriesType='journal' ORDER BY uniqueID DESC").Rows(0)
    End Function

    Private Shared Function Text(f As Form, name As String) As String
        Return CType(Ui.Member(f, name), Control).Text
    End Function

    Private Shared Sub SetText(f As Form, ParamArray pairs As String())
        For Each p In pairs
            ' Split at the first equals sign only, so a value may contain more;
            ' "txtProxyPort=3128" sets control txtProxyPort to the text 3128.
            Dim kv = p.Split({"="c}, 2)
            CType(Ui.Member(f, kv(0)), Control).Text = kv(1)
        Next
    End Sub

    <Fact>
    Public Sub Definitions_are_found_again_after_reopening_and_the_archive_follows_a_new_root()
        Dim book = MakeJournal()
        ' the book kept with its zip beside it, as the archive keeps books
        Dim bookFile = Path.Combine(book("documentPath").ToString, book("documentName").ToString)
        ' The book is stored at the zip's root and the zip is saved beside it under the same name,
        ' so the move below must carry both files.
        Using zip As New Ionic.Zip.ZipFile()
            zip.AddFile(bookFile, "")
            zip.Save(Path.ChangeExtension(bookFile, ".zip"))
        End Using
        Dim config = Path.Combine(Generics.ConfigPath, Link.Genel.Signature.SignatureHelper.CONFIG_FILE)
        ' Nothing when there was no file, which tells Finally to delete rather than rewrite it.
        Dim keep = If(File.Exists(config), File.ReadAllText(config), Nothing)
        ' the settings file as it ships beside the program (another test class may have replaced it)
        File.WriteAllText(config, "<xml-signature-config xmlns=""http://uekae.tubitak.gov.tr/xml/signature#""><timestamp-server><host>http://127.0.0.1:18702/</host><userid/><password/></timestamp-server>" &
                          "<http><proxy-host/><proxy-port/><proxy-username/><proxy-password/></http></xml-signature-config>")
        Dim newRoot = Path.Combine(_s.Work, "yeni-xml-arsiv")
        Dim master As New DALHelper(New DAL(ConnectionTypes.masterconn, False, False, False))
        Try
            Dim f As New frmDefinitions()
            ' Loading must raise no message with this settings file; txtServer then shows the
            ' timestamp server host written into it.
            Assert.Empty(Ui.WithDialogs(Sub() f.Show()))
            Assert.Equal("http://127.0.0.1:18702/", Text(f, "txtServer"))
            SetText(f, "txtEBookArchieve=" & newRoot, "txtProxyAddress=127.0.0.1", "txtProxyPort=3128")
            ' "save?" and "copy the archive to the new folder?" are answered Yes
            Dim shown = Ui.WithDialogs(Sub() Ui.Invoke(f, "toolOk_Click", Nothing, EventArgs.Empty), Function(t) DialogResult.Yes)
            Assert.Contains("e-Defter arşiv başarıyla yeni dizine kopyalandı!", shown)
            Assert.Equal(DialogResult.OK, f.DialogResult)

            ' both books' sections hold the new root under the names the book makers read
            For Each tip In {"journal", "ledger"}
                master.Parameters("s") = "EDefterPath_" & tip
                Assert.Equal(newRoot, master.ExecuteScalar("SELECT SValue FROM SIN WHERE SSection=@s AND SEntry='root'"))
            Next
            Dim h = Detail()
            h.Parameters("u") = book("uniqueID")
            ' The book's record must now point under the new root, with the book and its zip both
            ' present there.
            Dim moved = h.ExecuteDataTable("SELECT * FROM documentInformation WHERE uniqueID=@u").Rows(0)
            Assert.StartsWith(newRoot, moved("documentPath").ToString)
            Assert.True(File.Exists(Path.Combine(moved("documentPath").ToString, moved("documentName").ToString)))
            Assert.True(File.Exists(Path.Combine(moved("documentPath").ToString, Path.ChangeExtension(moved("documentName").ToString, ".zip"))))

            ' A new form loads from storage, so matching texts show the values were saved rather
            ' than held by the first form.
            Dim again As New frmDefinitions()
            Ui.WithDialogs(Sub() again.Show())
            Assert.Equal(newRoot, Text(again, "txtEBookArchieve"))
            Assert.Equal("127.0.0.1", Text(again, "txtProxyAddress"))
            Assert.Equal("3128", Text(again, "txtProxyPort"))
            again.Close()
        Finally
            If keep Is Nothing Then File.Delete(config) Else File.WriteAllText(config, keep)
            ' The proxy typed in is cleared so later tests start without one.
            ProxyElement.ProxyItem = Nothing
            master.Parameters("v") = ScreenSetup.Archive
            ' Both roots return to the setup's archive folder.
            master.ExecuteNonQuery("UPDATE SIN SET SValue=@v WHERE SSection IN ('EDefterPath_journal', 'EDefterPath_ledger') AND SEntry='root'")
        End Try
    End Sub

    ' The company's form filled as a user would; returns the form shown.
    Private Shared Function OpenEntity() As frmEntityInformation
        Dim f As New frmEntityInformation()
        ' Shown inside WithDialogs so a message raised while loading cannot block.
        Ui.WithDialogs(Sub() f.Show())
        ' Each text box gets a valid value by control name; the tests then change single fields to
        ' see what saving does.
        SetText(f, "txtOrganizationIdentifier=1234567890", "txtOrganizationDescription=Deneme Değişti A.Ş.", "txtOrganizationBuildingNumber=1",
                "txtOrganizationAddressStreet=Cumhuriyet Cad.", "txtOrganizationAddressCity=Ankara", "txtOrganizationAddressZipOrPostalCode=06100",
                "txtOrganizationAddressCountry=Türkiye", "txtPhoneNumber=3121234567", "txtEntityFaxNumber=3121234568", "txtAccountantContactPhoneNumber=3129876543", "txtAccountantContactFaxNumber=3129876544", "txtEntityEmailAddress=info@deneme.com.tr",
                "txtEntityWebSite=www.deneme.com.tr", "txtAccountantName=Ali Veli", "txtAccountantBuildingNumber=2", "txtAccountantStreet=Atatürk Blv.",
                "txtAccountantCity=Ankara", "txtAccountantCountry=Türkiye", "txtAccountantZipOrPostalCode=06200", "txtAccountantEngagementTypeDescription=-")
        CType(Ui.Member(f, "cboBusinessDescription"), Infragistics.Win.UltraWinEditors.UltraComboEditor).Value = "Ticaret"
        For Each c In {"cboAccountantTitle=SMMM", "cboPhoneNumberDescription=main"}
            ' Each pair, split at the equals sign, gives a combo's name and its value.
            CType(Ui.Member(f, c.Split("="c)(0)), Infragistics.Win.UltraWinEditors.UltraComboEditor).Value = c.Split("="c)(1)
        Next
        ' The accountant's phone type, which the form takes as optional, left empty.
        CType(Ui.Member(f, "cboAccountantContactPhoneNumberDescription"), Infragistics.Win.UltraWinEditors.UltraComboEditor).Value = Nothing
        Return f
    End Function

    <Fact>
    Public Sub Company_information_saved_is_written_into_the_next_book()
        ' An accountant (the role SaveData stores liquidation for) saves the period before
        ' liquidation; the adapter finds its date, and a YMM (the role LoadData shows it to) sees it again.
        Dim profile = GetType(IExtension).GetField("_userProfile", BindingFlags.Instance Or BindingFlags.NonPublic)
        profile.SetValue(Generics.ExtensionObject, Link.Common.Admin.MembershipProfile.ProfileLevels.Muhasebeci)
        Dim f = OpenEntity()
        ' The loaded fiscal year end becomes the liquidation date, so the expected date comes from
        ' the data.
        Dim endDate = CType(Ui.Member(f, "dteFiscalYearEnd"), Infragistics.Win.UltraWinEditors.UltraDateTimeEditor).DateTime.Date
        CType(Ui.Member(f, "chkTasfiye"), Infragistics.Win.UltraWinEditors.UltraCheckEditor).Checked = True
        CType(Ui.Member(f, "optTasfiyeOncesi"), RadioButton).Checked = True
        CType(Ui.Member(f, "dteTasfiyeTarihi"), Infragistics.Win.UltraWinEditors.UltraDateTimeEditor).DateTime = endDate
        Dim shown = Ui.WithDialogs(Sub() Ui.Invoke(f, "toolSave_Click_1", Nothing, EventArgs.Empty))
        ' Exactly one message, the success message, must appear.
        Assert.Equal({"İşletme bilgileri başarıyla kaydedildi."}, shown)
        f.DialogResult = DialogResult.No
        f.Close()
        Assert.Equal("Deneme Değişti A.Ş.", Detail().ExecuteScalar("SELECT organizationDescription FROM entityInformation"))
        Try
            ' The saved liquidation date must come back from the adapter for the tax number.
            Assert.Equal(endDate, Generics.ExtensionObject.TasfiyeTarihiGetir(StandIns.Vkn).ToDate)
            profile.SetValue(Generics.ExtensionObject, Link.Common.Admin.MembershipProfile.ProfileLevels.YMM)
            Dim again As New frmEntityInformation()
            Ui.WithDialogs(Sub() again.Show())
            Assert.True(CType(Ui.Member(again, "optTasfiyeOncesi"), RadioButton).Checked)
            Assert.Equal(endDate, CType(Ui.Member(again, "dteTasfiyeTarihi"), Infragistics.Win.UltraWinEditors.UltraDateTimeEditor).DateTime.Date)
            again.DialogResult = DialogResult.No
            again.Close()
        Finally
            profile.SetValue(Generics.ExtensionObject, Nothing)
            ' Liquidation status and date are reset to 0, and the profile to Nothing, even when an
            ' assertion fails.
            Detail().ExecuteNonQuery("UPDATE entityInformation SET tasfiyeDurumu=0, tasfiyeTarihi=0")
        End Try
        Generics.JournalObject.XadesSigner.smartCardPin = StandIns.Pin
        Dim book = MakeJournal()
        ' The new journal must contain the saved company and accountant names, so its content is
        ' taken from entityInformation as just saved.
        Dim xml = File.ReadAllText(Path.Combine(book("documentPath").ToString, book("documentName").ToString))
        Assert.Contains("Deneme Değişti A.Ş.", xml)
        Assert.Contains("Ali Veli", xml)
    End Sub

    <Fact>
    Public Sub Company_information_with_a_short_tax_number_or_an_empty_name_is_refused()
        ' Kept to show that neither refused save changed the stored description.
        Dim before = Detail().ExecuteDataTable("SELECT * FROM entityInformation").Rows(0)("organizationDescription")
        Dim f = OpenEntity()
        ' A five-digit tax number must fail the ten-digit minimum.
        CType(Ui.Member(f, "cboEntityIdentifier"), Infragistics.Win.UltraWinEditors.UltraComboEditor).Value = "12345"
        ' SaveData is called directly and must return False; its message is collected rather than
        ' shown.
        Dim shown = Ui.WithDialogs(Sub() Assert.False(CBool(Ui.Invoke(f, "SaveData"))))
        Assert.Contains(shown, Function(t) CStr(t).StartsWith("İşletme bilgileri kaydedilemedi.") AndAlso CStr(t).EndsWith("bilgisi 10 haneden küçük olamaz!"))
        ' A valid tax number again, so only the emptied name can make the second save fail.
        CType(Ui.Member(f, "cboEntityIdentifier"), Infragistics.Win.UltraWinEditors.UltraComboEditor).Value = StandIns.Vkn
        SetText(f, "txtOrganizationDescription=")
        shown = Ui.WithDialogs(Sub() Assert.False(CBool(Ui.Invoke(f, "SaveData"))))
        Assert.Contains(shown, Function(t) CStr(t).EndsWith("bilgisi boş olamaz!"))
        Assert.Equal(before, Detail().ExecuteDataTable("SELECT * FROM entityInformation").Rows(0)("organizationDescription"))
        f.DialogResult = DialogResult.No
        f.Close()
    End Sub

End Class
