Partial Class frmEntityInformation
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEntityInformation))
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo7 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Sokak adı ya da adresin diğer detayları yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo8 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Sokak adı ya da adresin diğer detayları yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo1 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Cadde adı ya da adresin detayları yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo2 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Cadde adı ya da adresin detayları yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo3 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("SM/SMMM adresindeki bina ve kapı numarası ""/"" ile ayrılarak yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo4 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("SM/SMMM/YMM adresindeki bina ve kapı numarası ""/"" ile ayrılarak yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo5 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("SM/SMMM'nin adı soyadı yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo30 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(resources.GetString("lblAccountantEngagementTypeDescription.UltraToolTip"), Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo6 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("SM / SMMM ya da eğer defterler işletme bünyesinde tutuluyorsa Muhasebe Personeli" & _
                " olarak girilecektir", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo9 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("SM/SMMM'nin adı soyadı ve unvanı", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo34 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(resources.GetString("txtAccountantEngagementTypeDescription.UltraToolTip"), Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo12 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("SM/SMMM/YMM irtibat telefon numarası tanımlaması", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo13 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("SM/SMMM irtibat telefon numarası tanımlaması", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo17 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Sokak adı ya da adresin diğer detayları yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo23 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Sokak adı ya da adresin diğer detayları yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo28 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Cadde adı ya da adresin detayları yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo26 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Cadde adı ya da adresin detayları yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo25 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("YMM adresindeki bina ve kapı numarası ""/"" ile ayrılarak yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo29 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("YMM adresindeki bina ve kapı numarası ""/"" ile ayrılarak yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo31 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("İşletmenin Tam Tasdik Sözleşmesi yaptığı Yeminli Mali Müşavirin adı soyadı yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo32 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("YMM irtibat telefon numarası tanımlaması", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo35 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Sözleşme açıklaması, Sözleşme çeşidi, sözleşme tarihi ve numarası aralarına "",""i" & _
                "şareti konularak bu alana yazılacaktır.", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo14 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Sözleşme açıklaması, Sözleşme çeşidi, sözleşme tarihi ve numarası aralarına "",""i" & _
                "şareti konularak bu alana yazılacaktır.", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo15 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("İşletmenin Tam Tasdik Sözleşmesi yaptığı Yeminli Mali Müşavirin adı soyadı ve unvanı" & _
                " yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Tab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Tab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraToolTipInfo16 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Sokak adı ya da adresin diğer detayları yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo19 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("İşletmenin faaliyet konusunu gösteren ""NACE"" kodu", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo20 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Son yevmiye sıra numarası", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo21 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Son yevmiye madde numarası", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo18 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Sokak adı ya da adresin diğer detayları yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo22 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Sokak adı ya da adresin diğer detayları yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo24 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("İşletme adresindeki bina ve kapı numarası ""/"" ile ayrılarak yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo27 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("İşletme adresindeki bina ve kapı numarası ""/"" ile ayrılarak yazılacaktır", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo33 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("İşletmenin faaliyet konusunu gösteren ""NACE"" kodu", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo10 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("İşletme telefon bilgisinin nasıl tanımlandığı", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo36 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("İşletme telefon bilgisinin nasıl tanımlandığı", Infragistics.Win.ToolTipImage.None, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraGroupBox6 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.txtAccountantZipOrPostalCode = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        Me.txtAccountantCountry = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblAccountantZipOrPostalCode = New Infragistics.Win.Misc.UltraLabel()
        Me.lblAccountantCity = New Infragistics.Win.Misc.UltraLabel()
        Me.txtAccountantCity = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblAccountantAddressStreet2 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtAccountantAddressStreet2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblAccountantStreet = New Infragistics.Win.Misc.UltraLabel()
        Me.txtAccountantStreet = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblAccountantBuildingNumber = New Infragistics.Win.Misc.UltraLabel()
        Me.txtAccountantBuildingNumber = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cboAccountantTitle = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblAccountantName = New Infragistics.Win.Misc.UltraLabel()
        Me.lblAccountantEngagementTypeDescription = New Infragistics.Win.Misc.UltraLabel()
        Me.lblAccountantTitle = New Infragistics.Win.Misc.UltraLabel()
        Me.txtAccountantName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtAccountantEngagementTypeDescription = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraGroupBox7 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.txtAccountantContactFaxNumber = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        Me.cboAccountantContactPhoneNumberDescription = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblAccountantContactFaxNumber = New Infragistics.Win.Misc.UltraLabel()
        Me.txtAccountantContactPhoneNumber = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        Me.lblAccountantContactPhoneNumberDescription = New Infragistics.Win.Misc.UltraLabel()
        Me.lblAccountantContactPhoneNumber = New Infragistics.Win.Misc.UltraLabel()
        Me.lblAccountantContactEmailAddress = New Infragistics.Win.Misc.UltraLabel()
        Me.txtAccountantContactEmailAddress = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.grpYMMAddress = New Infragistics.Win.Misc.UltraGroupBox()
        Me.txtYMMZipOrPostalCode = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        Me.lblYMMCountry = New Infragistics.Win.Misc.UltraLabel()
        Me.txtYMMCountry = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblYMMZipOrPostalCode = New Infragistics.Win.Misc.UltraLabel()
        Me.lblYMMCity = New Infragistics.Win.Misc.UltraLabel()
        Me.txtYMMCity = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblYMMAddressStreet2 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtYMMAddressStreet2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblYMMStreet = New Infragistics.Win.Misc.UltraLabel()
        Me.txtYMMStreet = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblYMMBuildingNumber = New Infragistics.Win.Misc.UltraLabel()
        Me.txtYMMBuildingNumber = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblYMMName = New Infragistics.Win.Misc.UltraLabel()
        Me.grpYMMContactInfo = New Infragistics.Win.Misc.UltraGroupBox()
        Me.txtYMMContactFaxNumber = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        Me.cboYMMContactPhoneNumberDescription = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblYMMContactFaxNumber = New Infragistics.Win.Misc.UltraLabel()
        Me.txtYMMContactPhoneNumber = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        Me.lblYMMContactPhoneNumberDescription = New Infragistics.Win.Misc.UltraLabel()
        Me.lblYMMContactPhoneNumber = New Infragistics.Win.Misc.UltraLabel()
        Me.lblYMMContactEmailAddress = New Infragistics.Win.Misc.UltraLabel()
        Me.txtYMMContactEmailAddress = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtYMMEngagementTypeDescription = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblYMMEngagementTypeDescription = New Infragistics.Win.Misc.UltraLabel()
        Me.txtYMMName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraGroupBox1 = New Link.Common.Controls.WinContainers.WinGroupBox()
        Me.toolStripMain = New System.Windows.Forms.ToolStrip()
        Me.toolExit = New System.Windows.Forms.ToolStripButton()
        Me.toolSave = New System.Windows.Forms.ToolStripButton()
        Me.toolUpdateLastApproveInfo = New System.Windows.Forms.ToolStripButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grpTasfiye = New Infragistics.Win.Misc.UltraGroupBox()
        Me.optTasfiyeOncesi = New System.Windows.Forms.RadioButton()
        Me.optTasfiye = New System.Windows.Forms.RadioButton()
        Me.dteTasfiyeTarihi = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.lblTasfiyeTarihi = New Infragistics.Win.Misc.UltraLabel()
        Me.tbAccountantInfo = New Link.Common.Controls.WinContainers.WinTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.chkTasfiye = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkKDVyeTabi = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkSube = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cboEntityIdentifier = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.dteFiscalYearEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.dteFiscalYearStart = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.cboBusinessDescription = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraGroupBox8 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.txtYevmiyeSiraNo = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        Me.txtMaddeNo = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        Me.txtBeratXml = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtYevmiyeXml = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblYevmiyeXml = New Infragistics.Win.Misc.UltraLabel()
        Me.lblBeratXml = New Infragistics.Win.Misc.UltraLabel()
        Me.lblMaddeNo = New Infragistics.Win.Misc.UltraLabel()
        Me.lblPeriod = New Infragistics.Win.Misc.UltraLabel()
        Me.txtJournalEndDate = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtJournalStartDate = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraGroupBox4 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.txtOrganizationAddressZipOrPostalCode = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        Me.lblOrganizationAddressCountry = New Infragistics.Win.Misc.UltraLabel()
        Me.txtOrganizationAddressCountry = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblOrganizationAddressZipOrPostalCode = New Infragistics.Win.Misc.UltraLabel()
        Me.lblOrganizationAddressCity = New Infragistics.Win.Misc.UltraLabel()
        Me.txtOrganizationAddressCity = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblOrganizationAddressStreet2 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtOrganizationAddressStreet2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblOrganizationAddressStreet = New Infragistics.Win.Misc.UltraLabel()
        Me.txtOrganizationAddressStreet = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblOrganizationBuildingNumber = New Infragistics.Win.Misc.UltraLabel()
        Me.txtOrganizationBuildingNumber = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraGroupBox3 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.txtEntityFaxNumber = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        Me.lblEntityFaxNumber = New Infragistics.Win.Misc.UltraLabel()
        Me.lblFiscalYearEnd = New Infragistics.Win.Misc.UltraLabel()
        Me.lblFiscalYearStart = New Infragistics.Win.Misc.UltraLabel()
        Me.lblBusinessDescription = New Infragistics.Win.Misc.UltraLabel()
        Me.grpSube = New Infragistics.Win.Misc.UltraGroupBox()
        Me.lblSubeKodu = New Infragistics.Win.Misc.UltraLabel()
        Me.lblSubeAdi = New Infragistics.Win.Misc.UltraLabel()
        Me.txtSubeKodu = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtSubeAdi = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraGroupBox2 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.cboPhoneNumberDescription = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.txtPhoneNumber = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        Me.lblPhoneNumberDescription = New Infragistics.Win.Misc.UltraLabel()
        Me.lblPhoneNumber = New Infragistics.Win.Misc.UltraLabel()
        Me.lblEntityWebSite = New Infragistics.Win.Misc.UltraLabel()
        Me.lblEntityEmailAddress = New Infragistics.Win.Misc.UltraLabel()
        Me.txtEntityWebSite = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblOrganizationDescription = New Infragistics.Win.Misc.UltraLabel()
        Me.txtEntityEmailAddress = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblOrganizationIdentifier = New Infragistics.Win.Misc.UltraLabel()
        Me.txtOrganizationDescription = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtOrganizationIdentifier = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblEntityIdentifier = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraToolTipManager1 = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me.components)
        Me.optAylikYukleme = New System.Windows.Forms.RadioButton()
        Me.optGeciciVergiDonemleriBazindaYukleme = New System.Windows.Forms.RadioButton()
        Me.lblDefterYuklemeTercihi = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlDefterYuklemeTercihi = New System.Windows.Forms.Panel()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.UltraGroupBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox6.SuspendLayout()
        CType(Me.txtAccountantCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAccountantCity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAccountantAddressStreet2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAccountantStreet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAccountantBuildingNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAccountantTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAccountantName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAccountantEngagementTypeDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox7.SuspendLayout()
        CType(Me.cboAccountantContactPhoneNumberDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAccountantContactEmailAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.grpYMMAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpYMMAddress.SuspendLayout()
        CType(Me.txtYMMCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYMMCity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYMMAddressStreet2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYMMStreet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYMMBuildingNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpYMMContactInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpYMMContactInfo.SuspendLayout()
        CType(Me.cboYMMContactPhoneNumberDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYMMContactEmailAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYMMEngagementTypeDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYMMName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        Me.toolStripMain.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.grpTasfiye, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTasfiye.SuspendLayout()
        CType(Me.dteTasfiyeTarihi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbAccountantInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbAccountantInfo.SuspendLayout()
        CType(Me.chkTasfiye, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkKDVyeTabi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSube, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEntityIdentifier, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dteFiscalYearEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dteFiscalYearStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBusinessDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox8.SuspendLayout()
        CType(Me.txtBeratXml, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYevmiyeXml, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJournalEndDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJournalStartDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox4.SuspendLayout()
        CType(Me.txtOrganizationAddressCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOrganizationAddressCity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOrganizationAddressStreet2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOrganizationAddressStreet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOrganizationBuildingNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox3.SuspendLayout()
        CType(Me.grpSube, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSube.SuspendLayout()
        CType(Me.txtSubeKodu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSubeAdi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox2.SuspendLayout()
        CType(Me.cboPhoneNumberDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEntityWebSite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEntityEmailAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOrganizationDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOrganizationIdentifier, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDefterYuklemeTercihi.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.UltraGroupBox6)
        Me.UltraTabPageControl1.Controls.Add(Me.cboAccountantTitle)
        Me.UltraTabPageControl1.Controls.Add(Me.lblAccountantName)
        Me.UltraTabPageControl1.Controls.Add(Me.lblAccountantEngagementTypeDescription)
        Me.UltraTabPageControl1.Controls.Add(Me.lblAccountantTitle)
        Me.UltraTabPageControl1.Controls.Add(Me.txtAccountantName)
        Me.UltraTabPageControl1.Controls.Add(Me.txtAccountantEngagementTypeDescription)
        Me.UltraTabPageControl1.Controls.Add(Me.UltraGroupBox7)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(409, 352)
        '
        'UltraGroupBox6
        '
        Me.UltraGroupBox6.Controls.Add(Me.txtAccountantZipOrPostalCode)
        Me.UltraGroupBox6.Controls.Add(Me.txtAccountantCountry)
        Me.UltraGroupBox6.Controls.Add(Me.lblAccountantZipOrPostalCode)
        Me.UltraGroupBox6.Controls.Add(Me.lblAccountantCity)
        Me.UltraGroupBox6.Controls.Add(Me.txtAccountantCity)
        Me.UltraGroupBox6.Controls.Add(Me.lblAccountantAddressStreet2)
        Me.UltraGroupBox6.Controls.Add(Me.txtAccountantAddressStreet2)
        Me.UltraGroupBox6.Controls.Add(Me.lblAccountantStreet)
        Me.UltraGroupBox6.Controls.Add(Me.txtAccountantStreet)
        Me.UltraGroupBox6.Controls.Add(Me.lblAccountantBuildingNumber)
        Me.UltraGroupBox6.Controls.Add(Me.txtAccountantBuildingNumber)
        Me.UltraGroupBox6.Location = New System.Drawing.Point(9, 80)
        Me.UltraGroupBox6.Name = "UltraGroupBox6"
        Me.UltraGroupBox6.Size = New System.Drawing.Size(392, 141)
        Me.UltraGroupBox6.TabIndex = 3
        Me.UltraGroupBox6.Text = "Adresi"
        '
        'txtAccountantZipOrPostalCode
        '
        Me.txtAccountantZipOrPostalCode.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtAccountantZipOrPostalCode.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.OverrideMaskMode
        Me.txtAccountantZipOrPostalCode.InputMask = "#####"
        Me.txtAccountantZipOrPostalCode.Location = New System.Drawing.Point(142, 112)
        Me.txtAccountantZipOrPostalCode.Name = "txtAccountantZipOrPostalCode"
        Me.txtAccountantZipOrPostalCode.NonAutoSizeHeight = 20
        Me.txtAccountantZipOrPostalCode.Size = New System.Drawing.Size(100, 20)
        Me.txtAccountantZipOrPostalCode.TabIndex = 4
        Me.txtAccountantZipOrPostalCode.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'txtAccountantCountry
        '
        Me.txtAccountantCountry.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtAccountantCountry.Location = New System.Drawing.Point(244, 112)
        Me.txtAccountantCountry.MaxLength = 50
        Me.txtAccountantCountry.Name = "txtAccountantCountry"
        Me.txtAccountantCountry.Size = New System.Drawing.Size(138, 21)
        Me.txtAccountantCountry.TabIndex = 5
        '
        'lblAccountantZipOrPostalCode
        '
        Appearance5.TextHAlignAsString = "Right"
        Appearance5.TextVAlignAsString = "Middle"
        Me.lblAccountantZipOrPostalCode.Appearance = Appearance5
        Me.lblAccountantZipOrPostalCode.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblAccountantZipOrPostalCode.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblAccountantZipOrPostalCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblAccountantZipOrPostalCode.Location = New System.Drawing.Point(10, 112)
        Me.lblAccountantZipOrPostalCode.Name = "lblAccountantZipOrPostalCode"
        Me.lblAccountantZipOrPostalCode.Padding = New System.Drawing.Size(5, 0)
        Me.lblAccountantZipOrPostalCode.Size = New System.Drawing.Size(130, 21)
        Me.lblAccountantZipOrPostalCode.TabIndex = 17
        Me.lblAccountantZipOrPostalCode.Text = "Posta Kodu / Ülke"
        '
        'lblAccountantCity
        '
        Appearance16.TextHAlignAsString = "Right"
        Appearance16.TextVAlignAsString = "Middle"
        Me.lblAccountantCity.Appearance = Appearance16
        Me.lblAccountantCity.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblAccountantCity.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblAccountantCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblAccountantCity.Location = New System.Drawing.Point(10, 89)
        Me.lblAccountantCity.Name = "lblAccountantCity"
        Me.lblAccountantCity.Padding = New System.Drawing.Size(5, 0)
        Me.lblAccountantCity.Size = New System.Drawing.Size(130, 21)
        Me.lblAccountantCity.TabIndex = 17
        Me.lblAccountantCity.Text = "Şehir"
        '
        'txtAccountantCity
        '
        Me.txtAccountantCity.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtAccountantCity.Location = New System.Drawing.Point(142, 89)
        Me.txtAccountantCity.MaxLength = 50
        Me.txtAccountantCity.Name = "txtAccountantCity"
        Me.txtAccountantCity.Size = New System.Drawing.Size(240, 21)
        Me.txtAccountantCity.TabIndex = 3
        '
        'lblAccountantAddressStreet2
        '
        Appearance19.TextHAlignAsString = "Right"
        Appearance19.TextVAlignAsString = "Middle"
        Me.lblAccountantAddressStreet2.Appearance = Appearance19
        Me.lblAccountantAddressStreet2.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblAccountantAddressStreet2.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblAccountantAddressStreet2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblAccountantAddressStreet2.Location = New System.Drawing.Point(10, 66)
        Me.lblAccountantAddressStreet2.Name = "lblAccountantAddressStreet2"
        Me.lblAccountantAddressStreet2.Padding = New System.Drawing.Size(5, 0)
        Me.lblAccountantAddressStreet2.Size = New System.Drawing.Size(130, 21)
        Me.lblAccountantAddressStreet2.TabIndex = 17
        Me.lblAccountantAddressStreet2.Text = "Sokak"
        UltraToolTipInfo7.ToolTipText = "Sokak adı ya da adresin diğer detayları yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblAccountantAddressStreet2, UltraToolTipInfo7)
        '
        'txtAccountantAddressStreet2
        '
        Me.txtAccountantAddressStreet2.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtAccountantAddressStreet2.Location = New System.Drawing.Point(142, 66)
        Me.txtAccountantAddressStreet2.MaxLength = 50
        Me.txtAccountantAddressStreet2.Name = "txtAccountantAddressStreet2"
        Me.txtAccountantAddressStreet2.Size = New System.Drawing.Size(240, 21)
        Me.txtAccountantAddressStreet2.TabIndex = 2
        UltraToolTipInfo8.ToolTipText = "Sokak adı ya da adresin diğer detayları yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.txtAccountantAddressStreet2, UltraToolTipInfo8)
        '
        'lblAccountantStreet
        '
        Appearance2.TextHAlignAsString = "Right"
        Appearance2.TextVAlignAsString = "Middle"
        Me.lblAccountantStreet.Appearance = Appearance2
        Me.lblAccountantStreet.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblAccountantStreet.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblAccountantStreet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblAccountantStreet.Location = New System.Drawing.Point(10, 43)
        Me.lblAccountantStreet.Name = "lblAccountantStreet"
        Me.lblAccountantStreet.Padding = New System.Drawing.Size(5, 0)
        Me.lblAccountantStreet.Size = New System.Drawing.Size(130, 21)
        Me.lblAccountantStreet.TabIndex = 17
        Me.lblAccountantStreet.Text = "Cadde"
        UltraToolTipInfo1.ToolTipText = "Cadde adı ya da adresin detayları yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblAccountantStreet, UltraToolTipInfo1)
        '
        'txtAccountantStreet
        '
        Me.txtAccountantStreet.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtAccountantStreet.Location = New System.Drawing.Point(142, 43)
        Me.txtAccountantStreet.MaxLength = 50
        Me.txtAccountantStreet.Name = "txtAccountantStreet"
        Me.txtAccountantStreet.Size = New System.Drawing.Size(240, 21)
        Me.txtAccountantStreet.TabIndex = 1
        UltraToolTipInfo2.ToolTipText = "Cadde adı ya da adresin detayları yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.txtAccountantStreet, UltraToolTipInfo2)
        '
        'lblAccountantBuildingNumber
        '
        Appearance4.TextHAlignAsString = "Right"
        Appearance4.TextVAlignAsString = "Middle"
        Me.lblAccountantBuildingNumber.Appearance = Appearance4
        Me.lblAccountantBuildingNumber.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblAccountantBuildingNumber.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblAccountantBuildingNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblAccountantBuildingNumber.Location = New System.Drawing.Point(10, 20)
        Me.lblAccountantBuildingNumber.Name = "lblAccountantBuildingNumber"
        Me.lblAccountantBuildingNumber.Padding = New System.Drawing.Size(5, 0)
        Me.lblAccountantBuildingNumber.Size = New System.Drawing.Size(130, 21)
        Me.lblAccountantBuildingNumber.TabIndex = 17
        Me.lblAccountantBuildingNumber.Text = "Bina / Kapı No"
        UltraToolTipInfo3.ToolTipText = "SM/SMMM adresindeki bina ve kapı numarası ""/"" ile ayrılarak yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblAccountantBuildingNumber, UltraToolTipInfo3)
        '
        'txtAccountantBuildingNumber
        '
        Me.txtAccountantBuildingNumber.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtAccountantBuildingNumber.Location = New System.Drawing.Point(142, 20)
        Me.txtAccountantBuildingNumber.MaxLength = 20
        Me.txtAccountantBuildingNumber.Name = "txtAccountantBuildingNumber"
        Me.txtAccountantBuildingNumber.Size = New System.Drawing.Size(240, 21)
        Me.txtAccountantBuildingNumber.TabIndex = 0
        UltraToolTipInfo4.ToolTipText = "SM/SMMM/YMM adresindeki bina ve kapı numarası ""/"" ile ayrılarak yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.txtAccountantBuildingNumber, UltraToolTipInfo4)
        '
        'cboAccountantTitle
        '
        Me.cboAccountantTitle.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.cboAccountantTitle.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboAccountantTitle.Location = New System.Drawing.Point(151, 34)
        Me.cboAccountantTitle.Name = "cboAccountantTitle"
        Me.cboAccountantTitle.Size = New System.Drawing.Size(250, 21)
        Me.cboAccountantTitle.TabIndex = 1
        '
        'lblAccountantName
        '
        Appearance1.TextHAlignAsString = "Right"
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblAccountantName.Appearance = Appearance1
        Me.lblAccountantName.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblAccountantName.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblAccountantName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblAccountantName.Location = New System.Drawing.Point(9, 11)
        Me.lblAccountantName.Name = "lblAccountantName"
        Me.lblAccountantName.Padding = New System.Drawing.Size(5, 0)
        Me.lblAccountantName.Size = New System.Drawing.Size(140, 21)
        Me.lblAccountantName.TabIndex = 17
        Me.lblAccountantName.Text = "Adı"
        UltraToolTipInfo5.ToolTipText = "SM/SMMM'nin adı soyadı yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblAccountantName, UltraToolTipInfo5)
        '
        'lblAccountantEngagementTypeDescription
        '
        Appearance3.TextHAlignAsString = "Right"
        Appearance3.TextVAlignAsString = "Middle"
        Me.lblAccountantEngagementTypeDescription.Appearance = Appearance3
        Me.lblAccountantEngagementTypeDescription.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblAccountantEngagementTypeDescription.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblAccountantEngagementTypeDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblAccountantEngagementTypeDescription.Location = New System.Drawing.Point(9, 57)
        Me.lblAccountantEngagementTypeDescription.Name = "lblAccountantEngagementTypeDescription"
        Me.lblAccountantEngagementTypeDescription.Padding = New System.Drawing.Size(5, 0)
        Me.lblAccountantEngagementTypeDescription.Size = New System.Drawing.Size(140, 21)
        Me.lblAccountantEngagementTypeDescription.TabIndex = 17
        Me.lblAccountantEngagementTypeDescription.Text = "Sözleşme Açıklaması"
        UltraToolTipInfo30.ToolTipText = resources.GetString("UltraToolTipInfo30.ToolTipText")
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblAccountantEngagementTypeDescription, UltraToolTipInfo30)
        '
        'lblAccountantTitle
        '
        Appearance7.TextHAlignAsString = "Right"
        Appearance7.TextVAlignAsString = "Middle"
        Me.lblAccountantTitle.Appearance = Appearance7
        Me.lblAccountantTitle.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblAccountantTitle.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblAccountantTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblAccountantTitle.Location = New System.Drawing.Point(9, 34)
        Me.lblAccountantTitle.Name = "lblAccountantTitle"
        Me.lblAccountantTitle.Padding = New System.Drawing.Size(5, 0)
        Me.lblAccountantTitle.Size = New System.Drawing.Size(140, 21)
        Me.lblAccountantTitle.TabIndex = 17
        Me.lblAccountantTitle.Text = "Ünvanı"
        UltraToolTipInfo6.ToolTipText = "SM / SMMM ya da eğer defterler işletme bünyesinde tutuluyorsa Muhasebe Personeli" & _
            " olarak girilecektir"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblAccountantTitle, UltraToolTipInfo6)
        '
        'txtAccountantName
        '
        Me.txtAccountantName.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtAccountantName.Location = New System.Drawing.Point(151, 11)
        Me.txtAccountantName.MaxLength = 50
        Me.txtAccountantName.Name = "txtAccountantName"
        Me.txtAccountantName.Size = New System.Drawing.Size(250, 21)
        Me.txtAccountantName.TabIndex = 0
        UltraToolTipInfo9.ToolTipText = "SM/SMMM'nin adı soyadı ve unvanı"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.txtAccountantName, UltraToolTipInfo9)
        '
        'txtAccountantEngagementTypeDescription
        '
        Me.txtAccountantEngagementTypeDescription.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtAccountantEngagementTypeDescription.Location = New System.Drawing.Point(151, 57)
        Me.txtAccountantEngagementTypeDescription.MaxLength = 50
        Me.txtAccountantEngagementTypeDescription.Name = "txtAccountantEngagementTypeDescription"
        Me.txtAccountantEngagementTypeDescription.Size = New System.Drawing.Size(250, 21)
        Me.txtAccountantEngagementTypeDescription.TabIndex = 2
        UltraToolTipInfo34.ToolTipText = resources.GetString("UltraToolTipInfo33.ToolTipText")
        Me.UltraToolTipManager1.SetUltraToolTip(Me.txtAccountantEngagementTypeDescription, UltraToolTipInfo34)
        '
        'UltraGroupBox7
        '
        Me.UltraGroupBox7.Controls.Add(Me.txtAccountantContactFaxNumber)
        Me.UltraGroupBox7.Controls.Add(Me.cboAccountantContactPhoneNumberDescription)
        Me.UltraGroupBox7.Controls.Add(Me.lblAccountantContactFaxNumber)
        Me.UltraGroupBox7.Controls.Add(Me.txtAccountantContactPhoneNumber)
        Me.UltraGroupBox7.Controls.Add(Me.lblAccountantContactPhoneNumberDescription)
        Me.UltraGroupBox7.Controls.Add(Me.lblAccountantContactPhoneNumber)
        Me.UltraGroupBox7.Controls.Add(Me.lblAccountantContactEmailAddress)
        Me.UltraGroupBox7.Controls.Add(Me.txtAccountantContactEmailAddress)
        Me.UltraGroupBox7.Location = New System.Drawing.Point(9, 226)
        Me.UltraGroupBox7.Name = "UltraGroupBox7"
        Me.UltraGroupBox7.Size = New System.Drawing.Size(392, 120)
        Me.UltraGroupBox7.TabIndex = 4
        Me.UltraGroupBox7.Text = "İrtibat bilgileri"
        '
        'txtAccountantContactFaxNumber
        '
        Me.txtAccountantContactFaxNumber.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtAccountantContactFaxNumber.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.OverrideMaskMode
        Me.txtAccountantContactFaxNumber.InputMask = "(###) ### ## ##"
        Me.txtAccountantContactFaxNumber.Location = New System.Drawing.Point(142, 66)
        Me.txtAccountantContactFaxNumber.Name = "txtAccountantContactFaxNumber"
        Me.txtAccountantContactFaxNumber.NonAutoSizeHeight = 20
        Me.txtAccountantContactFaxNumber.Size = New System.Drawing.Size(240, 20)
        Me.txtAccountantContactFaxNumber.TabIndex = 2
        Me.txtAccountantContactFaxNumber.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.txtAccountantContactFaxNumber.Text = "()   "
        '
        'cboAccountantContactPhoneNumberDescription
        '
        Me.cboAccountantContactPhoneNumberDescription.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.cboAccountantContactPhoneNumberDescription.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboAccountantContactPhoneNumberDescription.Location = New System.Drawing.Point(142, 20)
        Me.cboAccountantContactPhoneNumberDescription.Name = "cboAccountantContactPhoneNumberDescription"
        Me.cboAccountantContactPhoneNumberDescription.Size = New System.Drawing.Size(240, 21)
        Me.cboAccountantContactPhoneNumberDescription.TabIndex = 0
        UltraToolTipInfo12.ToolTipText = "SM/SMMM/YMM irtibat telefon numarası tanımlaması"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.cboAccountantContactPhoneNumberDescription, UltraToolTipInfo12)
        '
        'lblAccountantContactFaxNumber
        '
        Appearance31.TextHAlignAsString = "Right"
        Appearance31.TextVAlignAsString = "Middle"
        Me.lblAccountantContactFaxNumber.Appearance = Appearance31
        Me.lblAccountantContactFaxNumber.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblAccountantContactFaxNumber.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblAccountantContactFaxNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblAccountantContactFaxNumber.Location = New System.Drawing.Point(10, 66)
        Me.lblAccountantContactFaxNumber.Name = "lblAccountantContactFaxNumber"
        Me.lblAccountantContactFaxNumber.Padding = New System.Drawing.Size(5, 0)
        Me.lblAccountantContactFaxNumber.Size = New System.Drawing.Size(130, 21)
        Me.lblAccountantContactFaxNumber.TabIndex = 17
        Me.lblAccountantContactFaxNumber.Text = "Faks"
        '
        'txtAccountantContactPhoneNumber
        '
        Me.txtAccountantContactPhoneNumber.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtAccountantContactPhoneNumber.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.OverrideMaskMode
        Me.txtAccountantContactPhoneNumber.InputMask = "(###) ### ## ##"
        Me.txtAccountantContactPhoneNumber.Location = New System.Drawing.Point(142, 43)
        Me.txtAccountantContactPhoneNumber.Name = "txtAccountantContactPhoneNumber"
        Me.txtAccountantContactPhoneNumber.NonAutoSizeHeight = 20
        Me.txtAccountantContactPhoneNumber.Size = New System.Drawing.Size(240, 20)
        Me.txtAccountantContactPhoneNumber.TabIndex = 1
        Me.txtAccountantContactPhoneNumber.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.txtAccountantContactPhoneNumber.Text = "()   "
        '
        'lblAccountantContactPhoneNumberDescription
        '
        Appearance32.TextHAlignAsString = "Right"
        Appearance32.TextVAlignAsString = "Middle"
        Me.lblAccountantContactPhoneNumberDescription.Appearance = Appearance32
        Me.lblAccountantContactPhoneNumberDescription.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblAccountantContactPhoneNumberDescription.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblAccountantContactPhoneNumberDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblAccountantContactPhoneNumberDescription.Location = New System.Drawing.Point(10, 20)
        Me.lblAccountantContactPhoneNumberDescription.Name = "lblAccountantContactPhoneNumberDescription"
        Me.lblAccountantContactPhoneNumberDescription.Padding = New System.Drawing.Size(5, 0)
        Me.lblAccountantContactPhoneNumberDescription.Size = New System.Drawing.Size(130, 21)
        Me.lblAccountantContactPhoneNumberDescription.TabIndex = 17
        Me.lblAccountantContactPhoneNumberDescription.Text = "Telefon Tipi"
        UltraToolTipInfo13.ToolTipText = "SM/SMMM irtibat telefon numarası tanımlaması"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblAccountantContactPhoneNumberDescription, UltraToolTipInfo13)
        '
        'lblAccountantContactPhoneNumber
        '
        Appearance6.TextHAlignAsString = "Right"
        Appearance6.TextVAlignAsString = "Middle"
        Me.lblAccountantContactPhoneNumber.Appearance = Appearance6
        Me.lblAccountantContactPhoneNumber.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblAccountantContactPhoneNumber.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblAccountantContactPhoneNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblAccountantContactPhoneNumber.Location = New System.Drawing.Point(10, 43)
        Me.lblAccountantContactPhoneNumber.Name = "lblAccountantContactPhoneNumber"
        Me.lblAccountantContactPhoneNumber.Padding = New System.Drawing.Size(5, 0)
        Me.lblAccountantContactPhoneNumber.Size = New System.Drawing.Size(130, 21)
        Me.lblAccountantContactPhoneNumber.TabIndex = 17
        Me.lblAccountantContactPhoneNumber.Text = "Telefon Numarası"
        '
        'lblAccountantContactEmailAddress
        '
        Appearance8.TextHAlignAsString = "Right"
        Appearance8.TextVAlignAsString = "Middle"
        Me.lblAccountantContactEmailAddress.Appearance = Appearance8
        Me.lblAccountantContactEmailAddress.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblAccountantContactEmailAddress.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblAccountantContactEmailAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblAccountantContactEmailAddress.Location = New System.Drawing.Point(10, 89)
        Me.lblAccountantContactEmailAddress.Name = "lblAccountantContactEmailAddress"
        Me.lblAccountantContactEmailAddress.Padding = New System.Drawing.Size(5, 0)
        Me.lblAccountantContactEmailAddress.Size = New System.Drawing.Size(130, 21)
        Me.lblAccountantContactEmailAddress.TabIndex = 17
        Me.lblAccountantContactEmailAddress.Text = "E-Posta Adresi"
        '
        'txtAccountantContactEmailAddress
        '
        Me.txtAccountantContactEmailAddress.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtAccountantContactEmailAddress.Location = New System.Drawing.Point(142, 89)
        Me.txtAccountantContactEmailAddress.MaxLength = 100
        Me.txtAccountantContactEmailAddress.Name = "txtAccountantContactEmailAddress"
        Me.txtAccountantContactEmailAddress.Size = New System.Drawing.Size(240, 21)
        Me.txtAccountantContactEmailAddress.TabIndex = 3
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.grpYMMAddress)
        Me.UltraTabPageControl2.Controls.Add(Me.lblYMMName)
        Me.UltraTabPageControl2.Controls.Add(Me.grpYMMContactInfo)
        Me.UltraTabPageControl2.Controls.Add(Me.txtYMMEngagementTypeDescription)
        Me.UltraTabPageControl2.Controls.Add(Me.lblYMMEngagementTypeDescription)
        Me.UltraTabPageControl2.Controls.Add(Me.txtYMMName)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(409, 352)
        '
        'grpYMMAddress
        '
        Me.grpYMMAddress.Controls.Add(Me.txtYMMZipOrPostalCode)
        Me.grpYMMAddress.Controls.Add(Me.lblYMMCountry)
        Me.grpYMMAddress.Controls.Add(Me.txtYMMCountry)
        Me.grpYMMAddress.Controls.Add(Me.lblYMMZipOrPostalCode)
        Me.grpYMMAddress.Controls.Add(Me.lblYMMCity)
        Me.grpYMMAddress.Controls.Add(Me.txtYMMCity)
        Me.grpYMMAddress.Controls.Add(Me.lblYMMAddressStreet2)
        Me.grpYMMAddress.Controls.Add(Me.txtYMMAddressStreet2)
        Me.grpYMMAddress.Controls.Add(Me.lblYMMStreet)
        Me.grpYMMAddress.Controls.Add(Me.txtYMMStreet)
        Me.grpYMMAddress.Controls.Add(Me.lblYMMBuildingNumber)
        Me.grpYMMAddress.Controls.Add(Me.txtYMMBuildingNumber)
        Me.grpYMMAddress.Location = New System.Drawing.Point(9, 56)
        Me.grpYMMAddress.Name = "grpYMMAddress"
        Me.grpYMMAddress.Size = New System.Drawing.Size(392, 165)
        Me.grpYMMAddress.TabIndex = 2
        Me.grpYMMAddress.Text = "Adresi"
        '
        'txtYMMZipOrPostalCode
        '
        Me.txtYMMZipOrPostalCode.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtYMMZipOrPostalCode.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.OverrideMaskMode
        Me.txtYMMZipOrPostalCode.InputMask = "#####"
        Me.txtYMMZipOrPostalCode.Location = New System.Drawing.Point(142, 112)
        Me.txtYMMZipOrPostalCode.Name = "txtYMMZipOrPostalCode"
        Me.txtYMMZipOrPostalCode.NonAutoSizeHeight = 20
        Me.txtYMMZipOrPostalCode.Size = New System.Drawing.Size(240, 20)
        Me.txtYMMZipOrPostalCode.TabIndex = 4
        Me.txtYMMZipOrPostalCode.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.txtYMMZipOrPostalCode.Text = "()   "
        '
        'lblYMMCountry
        '
        Appearance9.TextHAlignAsString = "Right"
        Appearance9.TextVAlignAsString = "Middle"
        Me.lblYMMCountry.Appearance = Appearance9
        Me.lblYMMCountry.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblYMMCountry.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblYMMCountry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblYMMCountry.Location = New System.Drawing.Point(10, 134)
        Me.lblYMMCountry.Name = "lblYMMCountry"
        Me.lblYMMCountry.Padding = New System.Drawing.Size(5, 0)
        Me.lblYMMCountry.Size = New System.Drawing.Size(130, 21)
        Me.lblYMMCountry.TabIndex = 17
        Me.lblYMMCountry.Text = "Ülke"
        '
        'txtYMMCountry
        '
        Me.txtYMMCountry.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtYMMCountry.Location = New System.Drawing.Point(142, 134)
        Me.txtYMMCountry.MaxLength = 50
        Me.txtYMMCountry.Name = "txtYMMCountry"
        Me.txtYMMCountry.Size = New System.Drawing.Size(240, 21)
        Me.txtYMMCountry.TabIndex = 5
        '
        'lblYMMZipOrPostalCode
        '
        Appearance10.TextHAlignAsString = "Right"
        Appearance10.TextVAlignAsString = "Middle"
        Me.lblYMMZipOrPostalCode.Appearance = Appearance10
        Me.lblYMMZipOrPostalCode.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblYMMZipOrPostalCode.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblYMMZipOrPostalCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblYMMZipOrPostalCode.Location = New System.Drawing.Point(10, 112)
        Me.lblYMMZipOrPostalCode.Name = "lblYMMZipOrPostalCode"
        Me.lblYMMZipOrPostalCode.Padding = New System.Drawing.Size(5, 0)
        Me.lblYMMZipOrPostalCode.Size = New System.Drawing.Size(130, 21)
        Me.lblYMMZipOrPostalCode.TabIndex = 17
        Me.lblYMMZipOrPostalCode.Text = "Posta Kodu"
        '
        'lblYMMCity
        '
        Appearance11.TextHAlignAsString = "Right"
        Appearance11.TextVAlignAsString = "Middle"
        Me.lblYMMCity.Appearance = Appearance11
        Me.lblYMMCity.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblYMMCity.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblYMMCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblYMMCity.Location = New System.Drawing.Point(10, 89)
        Me.lblYMMCity.Name = "lblYMMCity"
        Me.lblYMMCity.Padding = New System.Drawing.Size(5, 0)
        Me.lblYMMCity.Size = New System.Drawing.Size(130, 21)
        Me.lblYMMCity.TabIndex = 17
        Me.lblYMMCity.Text = "Şehir"
        '
        'txtYMMCity
        '
        Me.txtYMMCity.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtYMMCity.Location = New System.Drawing.Point(142, 89)
        Me.txtYMMCity.MaxLength = 50
        Me.txtYMMCity.Name = "txtYMMCity"
        Me.txtYMMCity.Size = New System.Drawing.Size(240, 21)
        Me.txtYMMCity.TabIndex = 3
        '
        'lblYMMAddressStreet2
        '
        Appearance12.TextHAlignAsString = "Right"
        Appearance12.TextVAlignAsString = "Middle"
        Me.lblYMMAddressStreet2.Appearance = Appearance12
        Me.lblYMMAddressStreet2.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblYMMAddressStreet2.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblYMMAddressStreet2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblYMMAddressStreet2.Location = New System.Drawing.Point(10, 66)
        Me.lblYMMAddressStreet2.Name = "lblYMMAddressStreet2"
        Me.lblYMMAddressStreet2.Padding = New System.Drawing.Size(5, 0)
        Me.lblYMMAddressStreet2.Size = New System.Drawing.Size(130, 21)
        Me.lblYMMAddressStreet2.TabIndex = 17
        Me.lblYMMAddressStreet2.Text = "Sokak"
        UltraToolTipInfo17.ToolTipText = "Sokak adı ya da adresin diğer detayları yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblYMMAddressStreet2, UltraToolTipInfo17)
        '
        'txtYMMAddressStreet2
        '
        Me.txtYMMAddressStreet2.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtYMMAddressStreet2.Location = New System.Drawing.Point(142, 66)
        Me.txtYMMAddressStreet2.MaxLength = 50
        Me.txtYMMAddressStreet2.Name = "txtYMMAddressStreet2"
        Me.txtYMMAddressStreet2.Size = New System.Drawing.Size(240, 21)
        Me.txtYMMAddressStreet2.TabIndex = 2
        UltraToolTipInfo23.ToolTipText = "Sokak adı ya da adresin diğer detayları yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.txtYMMAddressStreet2, UltraToolTipInfo23)
        '
        'lblYMMStreet
        '
        Appearance26.TextHAlignAsString = "Right"
        Appearance26.TextVAlignAsString = "Middle"
        Me.lblYMMStreet.Appearance = Appearance26
        Me.lblYMMStreet.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblYMMStreet.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblYMMStreet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblYMMStreet.Location = New System.Drawing.Point(10, 43)
        Me.lblYMMStreet.Name = "lblYMMStreet"
        Me.lblYMMStreet.Padding = New System.Drawing.Size(5, 0)
        Me.lblYMMStreet.Size = New System.Drawing.Size(130, 21)
        Me.lblYMMStreet.TabIndex = 17
        Me.lblYMMStreet.Text = "Cadde"
        UltraToolTipInfo28.ToolTipText = "Cadde adı ya da adresin detayları yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblYMMStreet, UltraToolTipInfo28)
        '
        'txtYMMStreet
        '
        Me.txtYMMStreet.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtYMMStreet.Location = New System.Drawing.Point(142, 43)
        Me.txtYMMStreet.MaxLength = 50
        Me.txtYMMStreet.Name = "txtYMMStreet"
        Me.txtYMMStreet.Size = New System.Drawing.Size(240, 21)
        Me.txtYMMStreet.TabIndex = 1
        UltraToolTipInfo26.ToolTipText = "Cadde adı ya da adresin detayları yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.txtYMMStreet, UltraToolTipInfo26)
        '
        'lblYMMBuildingNumber
        '
        Appearance28.TextHAlignAsString = "Right"
        Appearance28.TextVAlignAsString = "Middle"
        Me.lblYMMBuildingNumber.Appearance = Appearance28
        Me.lblYMMBuildingNumber.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblYMMBuildingNumber.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblYMMBuildingNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblYMMBuildingNumber.Location = New System.Drawing.Point(10, 20)
        Me.lblYMMBuildingNumber.Name = "lblYMMBuildingNumber"
        Me.lblYMMBuildingNumber.Padding = New System.Drawing.Size(5, 0)
        Me.lblYMMBuildingNumber.Size = New System.Drawing.Size(130, 21)
        Me.lblYMMBuildingNumber.TabIndex = 17
        Me.lblYMMBuildingNumber.Text = "Bina / Kapı No"
        UltraToolTipInfo25.ToolTipText = "YMM adresindeki bina ve kapı numarası ""/"" ile ayrılarak yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblYMMBuildingNumber, UltraToolTipInfo25)
        '
        'txtYMMBuildingNumber
        '
        Me.txtYMMBuildingNumber.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtYMMBuildingNumber.Location = New System.Drawing.Point(142, 20)
        Me.txtYMMBuildingNumber.MaxLength = 20
        Me.txtYMMBuildingNumber.Name = "txtYMMBuildingNumber"
        Me.txtYMMBuildingNumber.Size = New System.Drawing.Size(240, 21)
        Me.txtYMMBuildingNumber.TabIndex = 0
        UltraToolTipInfo29.ToolTipText = "YMM adresindeki bina ve kapı numarası ""/"" ile ayrılarak yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.txtYMMBuildingNumber, UltraToolTipInfo29)
        '
        'lblYMMName
        '
        Appearance23.TextHAlignAsString = "Right"
        Appearance23.TextVAlignAsString = "Middle"
        Me.lblYMMName.Appearance = Appearance23
        Me.lblYMMName.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblYMMName.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblYMMName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblYMMName.Location = New System.Drawing.Point(9, 10)
        Me.lblYMMName.Name = "lblYMMName"
        Me.lblYMMName.Padding = New System.Drawing.Size(5, 0)
        Me.lblYMMName.Size = New System.Drawing.Size(140, 21)
        Me.lblYMMName.TabIndex = 17
        Me.lblYMMName.Text = "Adı"
        UltraToolTipInfo31.ToolTipText = "İşletmenin Tam Tasdik Sözleşmesi yaptığı Yeminli Mali Müşavirin adı soyadı yazıla" & _
            "caktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblYMMName, UltraToolTipInfo31)
        '
        'grpYMMContactInfo
        '
        Me.grpYMMContactInfo.Controls.Add(Me.txtYMMContactFaxNumber)
        Me.grpYMMContactInfo.Controls.Add(Me.cboYMMContactPhoneNumberDescription)
        Me.grpYMMContactInfo.Controls.Add(Me.lblYMMContactFaxNumber)
        Me.grpYMMContactInfo.Controls.Add(Me.txtYMMContactPhoneNumber)
        Me.grpYMMContactInfo.Controls.Add(Me.lblYMMContactPhoneNumberDescription)
        Me.grpYMMContactInfo.Controls.Add(Me.lblYMMContactPhoneNumber)
        Me.grpYMMContactInfo.Controls.Add(Me.lblYMMContactEmailAddress)
        Me.grpYMMContactInfo.Controls.Add(Me.txtYMMContactEmailAddress)
        Me.grpYMMContactInfo.Location = New System.Drawing.Point(9, 223)
        Me.grpYMMContactInfo.Name = "grpYMMContactInfo"
        Me.grpYMMContactInfo.Size = New System.Drawing.Size(392, 120)
        Me.grpYMMContactInfo.TabIndex = 3
        Me.grpYMMContactInfo.Text = "İrtibat bilgileri"
        '
        'txtYMMContactFaxNumber
        '
        Me.txtYMMContactFaxNumber.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtYMMContactFaxNumber.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.OverrideMaskMode
        Me.txtYMMContactFaxNumber.InputMask = "(###) ### ## ##"
        Me.txtYMMContactFaxNumber.Location = New System.Drawing.Point(142, 66)
        Me.txtYMMContactFaxNumber.Name = "txtYMMContactFaxNumber"
        Me.txtYMMContactFaxNumber.NonAutoSizeHeight = 20
        Me.txtYMMContactFaxNumber.Size = New System.Drawing.Size(240, 20)
        Me.txtYMMContactFaxNumber.TabIndex = 2
        Me.txtYMMContactFaxNumber.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.txtYMMContactFaxNumber.Text = "()   "
        '
        'cboYMMContactPhoneNumberDescription
        '
        Me.cboYMMContactPhoneNumberDescription.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.cboYMMContactPhoneNumberDescription.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboYMMContactPhoneNumberDescription.Location = New System.Drawing.Point(142, 20)
        Me.cboYMMContactPhoneNumberDescription.Name = "cboYMMContactPhoneNumberDescription"
        Me.cboYMMContactPhoneNumberDescription.Size = New System.Drawing.Size(240, 21)
        Me.cboYMMContactPhoneNumberDescription.TabIndex = 0
        '
        'lblYMMContactFaxNumber
        '
        Appearance15.TextHAlignAsString = "Right"
        Appearance15.TextVAlignAsString = "Middle"
        Me.lblYMMContactFaxNumber.Appearance = Appearance15
        Me.lblYMMContactFaxNumber.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblYMMContactFaxNumber.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblYMMContactFaxNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblYMMContactFaxNumber.Location = New System.Drawing.Point(10, 66)
        Me.lblYMMContactFaxNumber.Name = "lblYMMContactFaxNumber"
        Me.lblYMMContactFaxNumber.Padding = New System.Drawing.Size(5, 0)
        Me.lblYMMContactFaxNumber.Size = New System.Drawing.Size(130, 21)
        Me.lblYMMContactFaxNumber.TabIndex = 17
        Me.lblYMMContactFaxNumber.Text = "Faks"
        '
        'txtYMMContactPhoneNumber
        '
        Me.txtYMMContactPhoneNumber.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtYMMContactPhoneNumber.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.OverrideMaskMode
        Me.txtYMMContactPhoneNumber.InputMask = "(###) ### ## ##"
        Me.txtYMMContactPhoneNumber.Location = New System.Drawing.Point(142, 43)
        Me.txtYMMContactPhoneNumber.Name = "txtYMMContactPhoneNumber"
        Me.txtYMMContactPhoneNumber.NonAutoSizeHeight = 20
        Me.txtYMMContactPhoneNumber.Size = New System.Drawing.Size(240, 20)
        Me.txtYMMContactPhoneNumber.TabIndex = 1
        Me.txtYMMContactPhoneNumber.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.txtYMMContactPhoneNumber.Text = "()   "
        '
        'lblYMMContactPhoneNumberDescription
        '
        Appearance20.TextHAlignAsString = "Right"
        Appearance20.TextVAlignAsString = "Middle"
        Me.lblYMMContactPhoneNumberDescription.Appearance = Appearance20
        Me.lblYMMContactPhoneNumberDescription.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblYMMContactPhoneNumberDescription.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblYMMContactPhoneNumberDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblYMMContactPhoneNumberDescription.Location = New System.Drawing.Point(10, 20)
        Me.lblYMMContactPhoneNumberDescription.Name = "lblYMMContactPhoneNumberDescription"
        Me.lblYMMContactPhoneNumberDescription.Padding = New System.Drawing.Size(5, 0)
        Me.lblYMMContactPhoneNumberDescription.Size = New System.Drawing.Size(130, 21)
        Me.lblYMMContactPhoneNumberDescription.TabIndex = 17
        Me.lblYMMContactPhoneNumberDescription.Text = "Telefon Tipi"
        UltraToolTipInfo32.ToolTipText = "YMM irtibat telefon numarası tanımlaması"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblYMMContactPhoneNumberDescription, UltraToolTipInfo32)
        '
        'lblYMMContactPhoneNumber
        '
        Appearance25.TextHAlignAsString = "Right"
        Appearance25.TextVAlignAsString = "Middle"
        Me.lblYMMContactPhoneNumber.Appearance = Appearance25
        Me.lblYMMContactPhoneNumber.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblYMMContactPhoneNumber.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblYMMContactPhoneNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblYMMContactPhoneNumber.Location = New System.Drawing.Point(10, 43)
        Me.lblYMMContactPhoneNumber.Name = "lblYMMContactPhoneNumber"
        Me.lblYMMContactPhoneNumber.Padding = New System.Drawing.Size(5, 0)
        Me.lblYMMContactPhoneNumber.Size = New System.Drawing.Size(130, 21)
        Me.lblYMMContactPhoneNumber.TabIndex = 17
        Me.lblYMMContactPhoneNumber.Text = "Telefon Numarası"
        '
        'lblYMMContactEmailAddress
        '
        Appearance29.TextHAlignAsString = "Right"
        Appearance29.TextVAlignAsString = "Middle"
        Me.lblYMMContactEmailAddress.Appearance = Appearance29
        Me.lblYMMContactEmailAddress.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblYMMContactEmailAddress.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblYMMContactEmailAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblYMMContactEmailAddress.Location = New System.Drawing.Point(10, 89)
        Me.lblYMMContactEmailAddress.Name = "lblYMMContactEmailAddress"
        Me.lblYMMContactEmailAddress.Padding = New System.Drawing.Size(5, 0)
        Me.lblYMMContactEmailAddress.Size = New System.Drawing.Size(130, 21)
        Me.lblYMMContactEmailAddress.TabIndex = 17
        Me.lblYMMContactEmailAddress.Text = "E-Posta Adresi"
        '
        'txtYMMContactEmailAddress
        '
        Me.txtYMMContactEmailAddress.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtYMMContactEmailAddress.Location = New System.Drawing.Point(142, 89)
        Me.txtYMMContactEmailAddress.MaxLength = 100
        Me.txtYMMContactEmailAddress.Name = "txtYMMContactEmailAddress"
        Me.txtYMMContactEmailAddress.Size = New System.Drawing.Size(240, 21)
        Me.txtYMMContactEmailAddress.TabIndex = 3
        '
        'txtYMMEngagementTypeDescription
        '
        Me.txtYMMEngagementTypeDescription.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtYMMEngagementTypeDescription.Location = New System.Drawing.Point(151, 33)
        Me.txtYMMEngagementTypeDescription.MaxLength = 50
        Me.txtYMMEngagementTypeDescription.Name = "txtYMMEngagementTypeDescription"
        Me.txtYMMEngagementTypeDescription.Size = New System.Drawing.Size(250, 21)
        Me.txtYMMEngagementTypeDescription.TabIndex = 1
        UltraToolTipInfo35.ToolTipText = "Sözleşme açıklaması, Sözleşme çeşidi, sözleşme tarihi ve numarası aralarına "",""i" & _
            "şareti konularak bu alana yazılacaktır."
        Me.UltraToolTipManager1.SetUltraToolTip(Me.txtYMMEngagementTypeDescription, UltraToolTipInfo35)
        '
        'lblYMMEngagementTypeDescription
        '
        Appearance14.TextHAlignAsString = "Right"
        Appearance14.TextVAlignAsString = "Middle"
        Me.lblYMMEngagementTypeDescription.Appearance = Appearance14
        Me.lblYMMEngagementTypeDescription.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblYMMEngagementTypeDescription.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblYMMEngagementTypeDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblYMMEngagementTypeDescription.Location = New System.Drawing.Point(9, 33)
        Me.lblYMMEngagementTypeDescription.Name = "lblYMMEngagementTypeDescription"
        Me.lblYMMEngagementTypeDescription.Padding = New System.Drawing.Size(5, 0)
        Me.lblYMMEngagementTypeDescription.Size = New System.Drawing.Size(140, 21)
        Me.lblYMMEngagementTypeDescription.TabIndex = 17
        Me.lblYMMEngagementTypeDescription.Text = "Sözleşme Açıklaması"
        UltraToolTipInfo14.ToolTipText = "Sözleşme açıklaması, Sözleşme çeşidi, sözleşme tarihi ve numarası aralarına "",""i" & _
            "şareti konularak bu alana yazılacaktır."
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblYMMEngagementTypeDescription, UltraToolTipInfo14)
        '
        'txtYMMName
        '
        Me.txtYMMName.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtYMMName.Location = New System.Drawing.Point(151, 10)
        Me.txtYMMName.MaxLength = 50
        Me.txtYMMName.Name = "txtYMMName"
        Me.txtYMMName.Size = New System.Drawing.Size(250, 21)
        Me.txtYMMName.TabIndex = 0
        UltraToolTipInfo15.ToolTipText = "İşletmenin Tam Tasdik Sözleşmesi yaptığı Yeminli Mali Müşavirin adı soyadı ve unv" & _
            "anı yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.txtYMMName, UltraToolTipInfo15)
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.toolStripMain)
        Me.UltraGroupBox1.Controls.Add(Me.Panel1)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.HelpContextID = "None"
        Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(839, 688)
        Me.UltraGroupBox1.TabIndex = 1
        Me.UltraGroupBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007Ribbon
        '
        'toolStripMain
        '
        Me.toolStripMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.toolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolExit, Me.toolSave, Me.toolUpdateLastApproveInfo})
        Me.toolStripMain.Location = New System.Drawing.Point(2, 2)
        Me.toolStripMain.Name = "toolStripMain"
        Me.toolStripMain.Size = New System.Drawing.Size(835, 39)
        Me.toolStripMain.TabIndex = 216
        Me.toolStripMain.Text = "ToolStrip1"
        '
        'toolExit
        '
        Me.toolExit.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolExit.Image = CType(resources.GetObject("toolExit.Image"), System.Drawing.Image)
        Me.toolExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolExit.Name = "toolExit"
        Me.toolExit.Size = New System.Drawing.Size(36, 36)
        Me.toolExit.Text = "Çıkış"
        '
        'toolSave
        '
        Me.toolSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolSave.Image = CType(resources.GetObject("toolSave.Image"), System.Drawing.Image)
        Me.toolSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolSave.Name = "toolSave"
        Me.toolSave.Size = New System.Drawing.Size(36, 36)
        Me.toolSave.Text = "İşletme bilgilerini kaydet"
        '
        'toolUpdateLastApproveInfo
        '
        Me.toolUpdateLastApproveInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolUpdateLastApproveInfo.Image = My.Resources.Resources.defterHistory
        Me.toolUpdateLastApproveInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolUpdateLastApproveInfo.Name = "toolUpdateLastApproveInfo"
        Me.toolUpdateLastApproveInfo.Size = New System.Drawing.Size(36, 36)
        Me.toolUpdateLastApproveInfo.Text = "Son Onay"
        Me.toolUpdateLastApproveInfo.ToolTipText = "Oluşturulan defterlerden son onay bilgilerini güncelle"
        Me.toolUpdateLastApproveInfo.Visible = False
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.pnlDefterYuklemeTercihi)
        Me.Panel1.Controls.Add(Me.chkTasfiye)
        Me.Panel1.Controls.Add(Me.lblDefterYuklemeTercihi)
        Me.Panel1.Controls.Add(Me.grpTasfiye)
        Me.Panel1.Controls.Add(Me.tbAccountantInfo)
        Me.Panel1.Controls.Add(Me.chkKDVyeTabi)
        Me.Panel1.Controls.Add(Me.chkSube)
        Me.Panel1.Controls.Add(Me.cboEntityIdentifier)
        Me.Panel1.Controls.Add(Me.dteFiscalYearEnd)
        Me.Panel1.Controls.Add(Me.dteFiscalYearStart)
        Me.Panel1.Controls.Add(Me.cboBusinessDescription)
        Me.Panel1.Controls.Add(Me.UltraGroupBox8)
        Me.Panel1.Controls.Add(Me.UltraGroupBox4)
        Me.Panel1.Controls.Add(Me.UltraGroupBox3)
        Me.Panel1.Controls.Add(Me.lblFiscalYearEnd)
        Me.Panel1.Controls.Add(Me.lblFiscalYearStart)
        Me.Panel1.Controls.Add(Me.lblBusinessDescription)
        Me.Panel1.Controls.Add(Me.grpSube)
        Me.Panel1.Controls.Add(Me.UltraGroupBox2)
        Me.Panel1.Controls.Add(Me.lblEntityWebSite)
        Me.Panel1.Controls.Add(Me.lblEntityEmailAddress)
        Me.Panel1.Controls.Add(Me.txtEntityWebSite)
        Me.Panel1.Controls.Add(Me.lblOrganizationDescription)
        Me.Panel1.Controls.Add(Me.txtEntityEmailAddress)
        Me.Panel1.Controls.Add(Me.lblOrganizationIdentifier)
        Me.Panel1.Controls.Add(Me.txtOrganizationDescription)
        Me.Panel1.Controls.Add(Me.txtOrganizationIdentifier)
        Me.Panel1.Controls.Add(Me.lblEntityIdentifier)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(835, 684)
        Me.Panel1.TabIndex = 126
        '
        'grpTasfiye
        '
        Me.grpTasfiye.Controls.Add(Me.optTasfiyeOncesi)
        Me.grpTasfiye.Controls.Add(Me.optTasfiye)
        Me.grpTasfiye.Controls.Add(Me.dteTasfiyeTarihi)
        Me.grpTasfiye.Controls.Add(Me.lblTasfiyeTarihi)
        Me.grpTasfiye.Location = New System.Drawing.Point(479, 62)
        Me.grpTasfiye.Name = "grpTasfiye"
        Me.grpTasfiye.Size = New System.Drawing.Size(337, 60)
        Me.grpTasfiye.TabIndex = 5
        Me.grpTasfiye.Visible = False
        '
        'optTasfiyeOncesi
        '
        Me.optTasfiyeOncesi.AutoSize = True
        Me.optTasfiyeOncesi.BackColor = System.Drawing.Color.Transparent
        Me.optTasfiyeOncesi.Checked = True
        Me.optTasfiyeOncesi.Location = New System.Drawing.Point(6, 6)
        Me.optTasfiyeOncesi.Name = "optTasfiyeOncesi"
        Me.optTasfiyeOncesi.Size = New System.Drawing.Size(95, 17)
        Me.optTasfiyeOncesi.TabIndex = 0
        Me.optTasfiyeOncesi.TabStop = True
        Me.optTasfiyeOncesi.Text = "Tasfiye Öncesi"
        Me.optTasfiyeOncesi.UseVisualStyleBackColor = False
        '
        'optTasfiye
        '
        Me.optTasfiye.AutoSize = True
        Me.optTasfiye.BackColor = System.Drawing.Color.Transparent
        Me.optTasfiye.Location = New System.Drawing.Point(6, 29)
        Me.optTasfiye.Name = "optTasfiye"
        Me.optTasfiye.Size = New System.Drawing.Size(98, 17)
        Me.optTasfiye.TabIndex = 1
        Me.optTasfiye.Text = "Tasfiye Dönemi"
        Me.optTasfiye.UseVisualStyleBackColor = False
        '
        'dteTasfiyeTarihi
        '
        Me.dteTasfiyeTarihi.DateTime = New Date(2014, 2, 14, 0, 0, 0, 0)
        Me.dteTasfiyeTarihi.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.dteTasfiyeTarihi.Location = New System.Drawing.Point(203, 4)
        Me.dteTasfiyeTarihi.Name = "dteTasfiyeTarihi"
        Me.dteTasfiyeTarihi.Size = New System.Drawing.Size(126, 21)
        Me.dteTasfiyeTarihi.TabIndex = 2
        Me.dteTasfiyeTarihi.Value = New Date(2014, 2, 14, 0, 0, 0, 0)
        '
        'lblTasfiyeTarihi
        '
        Appearance13.TextHAlignAsString = "Right"
        Appearance13.TextVAlignAsString = "Middle"
        Me.lblTasfiyeTarihi.Appearance = Appearance13
        Me.lblTasfiyeTarihi.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblTasfiyeTarihi.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblTasfiyeTarihi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblTasfiyeTarihi.Location = New System.Drawing.Point(107, 4)
        Me.lblTasfiyeTarihi.Name = "lblTasfiyeTarihi"
        Me.lblTasfiyeTarihi.Padding = New System.Drawing.Size(5, 0)
        Me.lblTasfiyeTarihi.Size = New System.Drawing.Size(90, 21)
        Me.lblTasfiyeTarihi.TabIndex = 17
        Me.lblTasfiyeTarihi.Text = "Tasfiye Tarihi"
        '
        'tbAccountantInfo
        '
        Me.tbAccountantInfo.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tbAccountantInfo.Controls.Add(Me.UltraTabPageControl1)
        Me.tbAccountantInfo.Controls.Add(Me.UltraTabPageControl2)
        Me.tbAccountantInfo.Location = New System.Drawing.Point(406, 153)
        Me.tbAccountantInfo.Name = "tbAccountantInfo"
        Me.tbAccountantInfo.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tbAccountantInfo.Size = New System.Drawing.Size(413, 378)
        Me.tbAccountantInfo.TabIndex = 14
        Tab1.TabPage = Me.UltraTabPageControl1
        Tab1.Tag = "None"
        Tab1.Text = "SM/SMMM"
        Tab2.TabPage = Me.UltraTabPageControl2
        Tab2.Tag = "None"
        Tab2.Text = "YMM"
        Me.tbAccountantInfo.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {Tab1, Tab2})
        UltraToolTipInfo16.ToolTipText = "Sokak adı ya da adresin diğer detayları yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.tbAccountantInfo, UltraToolTipInfo16)
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(409, 352)
        '
        'chkTasfiye
        '
        Me.chkTasfiye.Location = New System.Drawing.Point(416, 60)
        Me.chkTasfiye.Name = "chkTasfiye"
        Me.chkTasfiye.Size = New System.Drawing.Size(63, 20)
        Me.chkTasfiye.TabIndex = 4
        Me.chkTasfiye.TabStop = False
        Me.chkTasfiye.Text = "Tasfiye"
        Me.chkTasfiye.Visible = False
        '
        'chkKDVyeTabi
        '
        Me.chkKDVyeTabi.Location = New System.Drawing.Point(220, 153)
        Me.chkKDVyeTabi.Name = "chkKDVyeTabi"
        Me.chkKDVyeTabi.Size = New System.Drawing.Size(182, 20)
        Me.chkKDVyeTabi.TabIndex = 4
        Me.chkKDVyeTabi.Text = "KDV'ye Tabi"
        '
        'chkSube
        '
        Me.chkSube.Location = New System.Drawing.Point(10, 153)
        Me.chkSube.Name = "chkSube"
        Me.chkSube.Size = New System.Drawing.Size(182, 20)
        Me.chkSube.TabIndex = 4
        Me.chkSube.Text = "Ana işletmeye bağlı şubedir"
        '
        'cboEntityIdentifier
        '
        Me.cboEntityIdentifier.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.cboEntityIdentifier.Location = New System.Drawing.Point(152, 59)
        Me.cboEntityIdentifier.Name = "cboEntityIdentifier"
        Me.cboEntityIdentifier.Size = New System.Drawing.Size(250, 21)
        Me.cboEntityIdentifier.TabIndex = 0
        '
        'dteFiscalYearEnd
        '
        Me.dteFiscalYearEnd.DateTime = New Date(2014, 2, 14, 0, 0, 0, 0)
        Me.dteFiscalYearEnd.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.dteFiscalYearEnd.Location = New System.Drawing.Point(152, 648)
        Me.dteFiscalYearEnd.Name = "dteFiscalYearEnd"
        Me.dteFiscalYearEnd.Size = New System.Drawing.Size(250, 21)
        Me.dteFiscalYearEnd.TabIndex = 13
        Me.dteFiscalYearEnd.Value = New Date(2014, 2, 14, 0, 0, 0, 0)
        '
        'dteFiscalYearStart
        '
        Me.dteFiscalYearStart.DateTime = New Date(2014, 2, 14, 0, 0, 0, 0)
        Me.dteFiscalYearStart.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.dteFiscalYearStart.Location = New System.Drawing.Point(152, 625)
        Me.dteFiscalYearStart.Name = "dteFiscalYearStart"
        Me.dteFiscalYearStart.Size = New System.Drawing.Size(250, 21)
        Me.dteFiscalYearStart.TabIndex = 12
        Me.dteFiscalYearStart.Value = New Date(2014, 2, 14, 0, 0, 0, 0)
        '
        'cboBusinessDescription
        '
        Me.cboBusinessDescription.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.cboBusinessDescription.Location = New System.Drawing.Point(152, 602)
        Me.cboBusinessDescription.Name = "cboBusinessDescription"
        Me.cboBusinessDescription.Size = New System.Drawing.Size(250, 21)
        Me.cboBusinessDescription.TabIndex = 11
        UltraToolTipInfo19.ToolTipText = "İşletmenin faaliyet konusunu gösteren ""NACE"" kodu"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.cboBusinessDescription, UltraToolTipInfo19)
        '
        'UltraGroupBox8
        '
        Me.UltraGroupBox8.Controls.Add(Me.txtYevmiyeSiraNo)
        Me.UltraGroupBox8.Controls.Add(Me.txtMaddeNo)
        Me.UltraGroupBox8.Controls.Add(Me.txtBeratXml)
        Me.UltraGroupBox8.Controls.Add(Me.txtYevmiyeXml)
        Me.UltraGroupBox8.Controls.Add(Me.lblYevmiyeXml)
        Me.UltraGroupBox8.Controls.Add(Me.lblBeratXml)
        Me.UltraGroupBox8.Controls.Add(Me.lblMaddeNo)
        Me.UltraGroupBox8.Controls.Add(Me.lblPeriod)
        Me.UltraGroupBox8.Controls.Add(Me.txtJournalEndDate)
        Me.UltraGroupBox8.Controls.Add(Me.txtJournalStartDate)
        Me.UltraGroupBox8.Location = New System.Drawing.Point(406, 536)
        Me.UltraGroupBox8.Name = "UltraGroupBox8"
        Me.UltraGroupBox8.Size = New System.Drawing.Size(413, 123)
        Me.UltraGroupBox8.TabIndex = 15
        Me.UltraGroupBox8.Text = "Son Yevmiye Bilgileri"
        '
        'txtYevmiyeSiraNo
        '
        Appearance17.TextHAlignAsString = "Right"
        Me.txtYevmiyeSiraNo.Appearance = Appearance17
        Me.txtYevmiyeSiraNo.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtYevmiyeSiraNo.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.OverrideMaskModeAlways
        Me.txtYevmiyeSiraNo.Location = New System.Drawing.Point(278, 43)
        Me.txtYevmiyeSiraNo.Name = "txtYevmiyeSiraNo"
        Me.txtYevmiyeSiraNo.NonAutoSizeHeight = 20
        Me.txtYevmiyeSiraNo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtYevmiyeSiraNo.Size = New System.Drawing.Size(124, 20)
        Me.txtYevmiyeSiraNo.TabIndex = 3
        Me.txtYevmiyeSiraNo.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        UltraToolTipInfo20.ToolTipText = "Son yevmiye sıra numarası"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.txtYevmiyeSiraNo, UltraToolTipInfo20)
        '
        'txtMaddeNo
        '
        Appearance18.TextHAlignAsString = "Right"
        Me.txtMaddeNo.Appearance = Appearance18
        Me.txtMaddeNo.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtMaddeNo.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.OverrideMaskModeAlways
        Me.txtMaddeNo.Location = New System.Drawing.Point(152, 43)
        Me.txtMaddeNo.Name = "txtMaddeNo"
        Me.txtMaddeNo.NonAutoSizeHeight = 20
        Me.txtMaddeNo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtMaddeNo.Size = New System.Drawing.Size(124, 20)
        Me.txtMaddeNo.TabIndex = 2
        Me.txtMaddeNo.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        UltraToolTipInfo21.ToolTipText = "Son yevmiye madde numarası"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.txtMaddeNo, UltraToolTipInfo21)
        '
        'txtBeratXml
        '
        Me.txtBeratXml.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtBeratXml.Location = New System.Drawing.Point(152, 89)
        Me.txtBeratXml.MaxLength = 50
        Me.txtBeratXml.Name = "txtBeratXml"
        Me.txtBeratXml.ReadOnly = True
        Me.txtBeratXml.Size = New System.Drawing.Size(250, 21)
        Me.txtBeratXml.TabIndex = 5
        Me.txtBeratXml.TabStop = False
        '
        'txtYevmiyeXml
        '
        Me.txtYevmiyeXml.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtYevmiyeXml.Location = New System.Drawing.Point(152, 66)
        Me.txtYevmiyeXml.MaxLength = 50
        Me.txtYevmiyeXml.Name = "txtYevmiyeXml"
        Me.txtYevmiyeXml.ReadOnly = True
        Me.txtYevmiyeXml.Size = New System.Drawing.Size(250, 21)
        Me.txtYevmiyeXml.TabIndex = 4
        Me.txtYevmiyeXml.TabStop = False
        '
        'lblYevmiyeXml
        '
        Appearance21.TextHAlignAsString = "Right"
        Appearance21.TextVAlignAsString = "Middle"
        Me.lblYevmiyeXml.Appearance = Appearance21
        Me.lblYevmiyeXml.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblYevmiyeXml.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblYevmiyeXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblYevmiyeXml.Location = New System.Drawing.Point(10, 66)
        Me.lblYevmiyeXml.Name = "lblYevmiyeXml"
        Me.lblYevmiyeXml.Padding = New System.Drawing.Size(5, 0)
        Me.lblYevmiyeXml.Size = New System.Drawing.Size(140, 21)
        Me.lblYevmiyeXml.TabIndex = 17
        Me.lblYevmiyeXml.Text = "Yevmiye Dosyası"
        '
        'lblBeratXml
        '
        Appearance22.TextHAlignAsString = "Right"
        Appearance22.TextVAlignAsString = "Middle"
        Me.lblBeratXml.Appearance = Appearance22
        Me.lblBeratXml.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblBeratXml.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblBeratXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblBeratXml.Location = New System.Drawing.Point(10, 89)
        Me.lblBeratXml.Name = "lblBeratXml"
        Me.lblBeratXml.Padding = New System.Drawing.Size(5, 0)
        Me.lblBeratXml.Size = New System.Drawing.Size(140, 21)
        Me.lblBeratXml.TabIndex = 17
        Me.lblBeratXml.Text = "Berat Dosyası"
        '
        'lblMaddeNo
        '
        Appearance27.TextHAlignAsString = "Right"
        Appearance27.TextVAlignAsString = "Middle"
        Me.lblMaddeNo.Appearance = Appearance27
        Me.lblMaddeNo.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblMaddeNo.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblMaddeNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblMaddeNo.Location = New System.Drawing.Point(10, 43)
        Me.lblMaddeNo.Name = "lblMaddeNo"
        Me.lblMaddeNo.Padding = New System.Drawing.Size(5, 0)
        Me.lblMaddeNo.Size = New System.Drawing.Size(140, 21)
        Me.lblMaddeNo.TabIndex = 17
        Me.lblMaddeNo.Text = "Madde No / Sıra No"
        '
        'lblPeriod
        '
        Appearance30.TextHAlignAsString = "Right"
        Appearance30.TextVAlignAsString = "Middle"
        Me.lblPeriod.Appearance = Appearance30
        Me.lblPeriod.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblPeriod.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(10, 20)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Padding = New System.Drawing.Size(5, 0)
        Me.lblPeriod.Size = New System.Drawing.Size(140, 21)
        Me.lblPeriod.TabIndex = 17
        Me.lblPeriod.Text = "Dönemi"
        '
        'txtJournalEndDate
        '
        Me.txtJournalEndDate.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtJournalEndDate.Location = New System.Drawing.Point(278, 20)
        Me.txtJournalEndDate.MaxLength = 20
        Me.txtJournalEndDate.Name = "txtJournalEndDate"
        Me.txtJournalEndDate.ReadOnly = True
        Me.txtJournalEndDate.Size = New System.Drawing.Size(124, 21)
        Me.txtJournalEndDate.TabIndex = 1
        Me.txtJournalEndDate.TabStop = False
        '
        'txtJournalStartDate
        '
        Me.txtJournalStartDate.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtJournalStartDate.Location = New System.Drawing.Point(152, 20)
        Me.txtJournalStartDate.MaxLength = 20
        Me.txtJournalStartDate.Name = "txtJournalStartDate"
        Me.txtJournalStartDate.ReadOnly = True
        Me.txtJournalStartDate.Size = New System.Drawing.Size(124, 21)
        Me.txtJournalStartDate.TabIndex = 0
        Me.txtJournalStartDate.TabStop = False
        '
        'UltraGroupBox4
        '
        Me.UltraGroupBox4.Controls.Add(Me.txtOrganizationAddressZipOrPostalCode)
        Me.UltraGroupBox4.Controls.Add(Me.lblOrganizationAddressCountry)
        Me.UltraGroupBox4.Controls.Add(Me.txtOrganizationAddressCountry)
        Me.UltraGroupBox4.Controls.Add(Me.lblOrganizationAddressZipOrPostalCode)
        Me.UltraGroupBox4.Controls.Add(Me.lblOrganizationAddressCity)
        Me.UltraGroupBox4.Controls.Add(Me.txtOrganizationAddressCity)
        Me.UltraGroupBox4.Controls.Add(Me.lblOrganizationAddressStreet2)
        Me.UltraGroupBox4.Controls.Add(Me.txtOrganizationAddressStreet2)
        Me.UltraGroupBox4.Controls.Add(Me.lblOrganizationAddressStreet)
        Me.UltraGroupBox4.Controls.Add(Me.txtOrganizationAddressStreet)
        Me.UltraGroupBox4.Controls.Add(Me.lblOrganizationBuildingNumber)
        Me.UltraGroupBox4.Controls.Add(Me.txtOrganizationBuildingNumber)
        Me.UltraGroupBox4.Location = New System.Drawing.Point(10, 389)
        Me.UltraGroupBox4.Name = "UltraGroupBox4"
        Me.UltraGroupBox4.Size = New System.Drawing.Size(392, 165)
        Me.UltraGroupBox4.TabIndex = 8
        Me.UltraGroupBox4.Text = "İşletme Adresi"
        '
        'txtOrganizationAddressZipOrPostalCode
        '
        Me.txtOrganizationAddressZipOrPostalCode.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtOrganizationAddressZipOrPostalCode.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.OverrideMaskMode
        Me.txtOrganizationAddressZipOrPostalCode.InputMask = "#####"
        Me.txtOrganizationAddressZipOrPostalCode.Location = New System.Drawing.Point(142, 112)
        Me.txtOrganizationAddressZipOrPostalCode.Name = "txtOrganizationAddressZipOrPostalCode"
        Me.txtOrganizationAddressZipOrPostalCode.NonAutoSizeHeight = 20
        Me.txtOrganizationAddressZipOrPostalCode.Size = New System.Drawing.Size(240, 20)
        Me.txtOrganizationAddressZipOrPostalCode.TabIndex = 4
        Me.txtOrganizationAddressZipOrPostalCode.Text = "()   "
        '
        'lblOrganizationAddressCountry
        '
        Appearance34.TextHAlignAsString = "Right"
        Appearance34.TextVAlignAsString = "Middle"
        Me.lblOrganizationAddressCountry.Appearance = Appearance34
        Me.lblOrganizationAddressCountry.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblOrganizationAddressCountry.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblOrganizationAddressCountry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblOrganizationAddressCountry.Location = New System.Drawing.Point(10, 134)
        Me.lblOrganizationAddressCountry.Name = "lblOrganizationAddressCountry"
        Me.lblOrganizationAddressCountry.Padding = New System.Drawing.Size(5, 0)
        Me.lblOrganizationAddressCountry.Size = New System.Drawing.Size(130, 21)
        Me.lblOrganizationAddressCountry.TabIndex = 17
        Me.lblOrganizationAddressCountry.Text = "Ülke"
        '
        'txtOrganizationAddressCountry
        '
        Me.txtOrganizationAddressCountry.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtOrganizationAddressCountry.Location = New System.Drawing.Point(142, 134)
        Me.txtOrganizationAddressCountry.MaxLength = 50
        Me.txtOrganizationAddressCountry.Name = "txtOrganizationAddressCountry"
        Me.txtOrganizationAddressCountry.Size = New System.Drawing.Size(240, 21)
        Me.txtOrganizationAddressCountry.TabIndex = 5
        '
        'lblOrganizationAddressZipOrPostalCode
        '
        Appearance33.TextHAlignAsString = "Right"
        Appearance33.TextVAlignAsString = "Middle"
        Me.lblOrganizationAddressZipOrPostalCode.Appearance = Appearance33
        Me.lblOrganizationAddressZipOrPostalCode.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblOrganizationAddressZipOrPostalCode.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblOrganizationAddressZipOrPostalCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblOrganizationAddressZipOrPostalCode.Location = New System.Drawing.Point(10, 112)
        Me.lblOrganizationAddressZipOrPostalCode.Name = "lblOrganizationAddressZipOrPostalCode"
        Me.lblOrganizationAddressZipOrPostalCode.Padding = New System.Drawing.Size(5, 0)
        Me.lblOrganizationAddressZipOrPostalCode.Size = New System.Drawing.Size(130, 21)
        Me.lblOrganizationAddressZipOrPostalCode.TabIndex = 17
        Me.lblOrganizationAddressZipOrPostalCode.Text = "Posta Kodu"
        '
        'lblOrganizationAddressCity
        '
        Appearance35.TextHAlignAsString = "Right"
        Appearance35.TextVAlignAsString = "Middle"
        Me.lblOrganizationAddressCity.Appearance = Appearance35
        Me.lblOrganizationAddressCity.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblOrganizationAddressCity.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblOrganizationAddressCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblOrganizationAddressCity.Location = New System.Drawing.Point(10, 89)
        Me.lblOrganizationAddressCity.Name = "lblOrganizationAddressCity"
        Me.lblOrganizationAddressCity.Padding = New System.Drawing.Size(5, 0)
        Me.lblOrganizationAddressCity.Size = New System.Drawing.Size(130, 21)
        Me.lblOrganizationAddressCity.TabIndex = 17
        Me.lblOrganizationAddressCity.Text = "Şehir"
        '
        'txtOrganizationAddressCity
        '
        Me.txtOrganizationAddressCity.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtOrganizationAddressCity.Location = New System.Drawing.Point(142, 89)
        Me.txtOrganizationAddressCity.MaxLength = 50
        Me.txtOrganizationAddressCity.Name = "txtOrganizationAddressCity"
        Me.txtOrganizationAddressCity.Size = New System.Drawing.Size(240, 21)
        Me.txtOrganizationAddressCity.TabIndex = 3
        '
        'lblOrganizationAddressStreet2
        '
        Appearance38.TextHAlignAsString = "Right"
        Appearance38.TextVAlignAsString = "Middle"
        Me.lblOrganizationAddressStreet2.Appearance = Appearance38
        Me.lblOrganizationAddressStreet2.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblOrganizationAddressStreet2.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblOrganizationAddressStreet2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblOrganizationAddressStreet2.Location = New System.Drawing.Point(10, 66)
        Me.lblOrganizationAddressStreet2.Name = "lblOrganizationAddressStreet2"
        Me.lblOrganizationAddressStreet2.Padding = New System.Drawing.Size(5, 0)
        Me.lblOrganizationAddressStreet2.Size = New System.Drawing.Size(130, 21)
        Me.lblOrganizationAddressStreet2.TabIndex = 17
        Me.lblOrganizationAddressStreet2.Text = "Sokak"
        UltraToolTipInfo18.ToolTipText = "Sokak adı ya da adresin diğer detayları yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblOrganizationAddressStreet2, UltraToolTipInfo18)
        '
        'txtOrganizationAddressStreet2
        '
        Me.txtOrganizationAddressStreet2.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtOrganizationAddressStreet2.Location = New System.Drawing.Point(142, 66)
        Me.txtOrganizationAddressStreet2.MaxLength = 50
        Me.txtOrganizationAddressStreet2.Name = "txtOrganizationAddressStreet2"
        Me.txtOrganizationAddressStreet2.Size = New System.Drawing.Size(240, 21)
        Me.txtOrganizationAddressStreet2.TabIndex = 2
        UltraToolTipInfo22.ToolTipText = "Sokak adı ya da adresin diğer detayları yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.txtOrganizationAddressStreet2, UltraToolTipInfo22)
        '
        'lblOrganizationAddressStreet
        '
        Appearance36.TextHAlignAsString = "Right"
        Appearance36.TextVAlignAsString = "Middle"
        Me.lblOrganizationAddressStreet.Appearance = Appearance36
        Me.lblOrganizationAddressStreet.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblOrganizationAddressStreet.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblOrganizationAddressStreet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblOrganizationAddressStreet.Location = New System.Drawing.Point(10, 43)
        Me.lblOrganizationAddressStreet.Name = "lblOrganizationAddressStreet"
        Me.lblOrganizationAddressStreet.Padding = New System.Drawing.Size(5, 0)
        Me.lblOrganizationAddressStreet.Size = New System.Drawing.Size(130, 21)
        Me.lblOrganizationAddressStreet.TabIndex = 17
        Me.lblOrganizationAddressStreet.Text = "Cadde"
        '
        'txtOrganizationAddressStreet
        '
        Me.txtOrganizationAddressStreet.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtOrganizationAddressStreet.Location = New System.Drawing.Point(142, 43)
        Me.txtOrganizationAddressStreet.MaxLength = 50
        Me.txtOrganizationAddressStreet.Name = "txtOrganizationAddressStreet"
        Me.txtOrganizationAddressStreet.Size = New System.Drawing.Size(240, 21)
        Me.txtOrganizationAddressStreet.TabIndex = 1
        '
        'lblOrganizationBuildingNumber
        '
        Appearance37.TextHAlignAsString = "Right"
        Appearance37.TextVAlignAsString = "Middle"
        Me.lblOrganizationBuildingNumber.Appearance = Appearance37
        Me.lblOrganizationBuildingNumber.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblOrganizationBuildingNumber.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblOrganizationBuildingNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblOrganizationBuildingNumber.Location = New System.Drawing.Point(10, 20)
        Me.lblOrganizationBuildingNumber.Name = "lblOrganizationBuildingNumber"
        Me.lblOrganizationBuildingNumber.Padding = New System.Drawing.Size(5, 0)
        Me.lblOrganizationBuildingNumber.Size = New System.Drawing.Size(130, 21)
        Me.lblOrganizationBuildingNumber.TabIndex = 17
        Me.lblOrganizationBuildingNumber.Text = "Bina / Kapı No"
        UltraToolTipInfo24.ToolTipText = "İşletme adresindeki bina ve kapı numarası ""/"" ile ayrılarak yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblOrganizationBuildingNumber, UltraToolTipInfo24)
        '
        'txtOrganizationBuildingNumber
        '
        Me.txtOrganizationBuildingNumber.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtOrganizationBuildingNumber.Location = New System.Drawing.Point(142, 20)
        Me.txtOrganizationBuildingNumber.MaxLength = 20
        Me.txtOrganizationBuildingNumber.Name = "txtOrganizationBuildingNumber"
        Me.txtOrganizationBuildingNumber.Size = New System.Drawing.Size(240, 21)
        Me.txtOrganizationBuildingNumber.TabIndex = 0
        UltraToolTipInfo27.ToolTipText = "İşletme adresindeki bina ve kapı numarası ""/"" ile ayrılarak yazılacaktır"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.txtOrganizationBuildingNumber, UltraToolTipInfo27)
        '
        'UltraGroupBox3
        '
        Me.UltraGroupBox3.Controls.Add(Me.txtEntityFaxNumber)
        Me.UltraGroupBox3.Controls.Add(Me.lblEntityFaxNumber)
        Me.UltraGroupBox3.Location = New System.Drawing.Point(10, 334)
        Me.UltraGroupBox3.Name = "UltraGroupBox3"
        Me.UltraGroupBox3.Size = New System.Drawing.Size(392, 53)
        Me.UltraGroupBox3.TabIndex = 7
        Me.UltraGroupBox3.Text = "Fax Bilgileri"
        '
        'txtEntityFaxNumber
        '
        Me.txtEntityFaxNumber.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtEntityFaxNumber.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.OverrideMaskMode
        Me.txtEntityFaxNumber.InputMask = "(###) ### ## ##"
        Me.txtEntityFaxNumber.Location = New System.Drawing.Point(142, 20)
        Me.txtEntityFaxNumber.Name = "txtEntityFaxNumber"
        Me.txtEntityFaxNumber.NonAutoSizeHeight = 20
        Me.txtEntityFaxNumber.Size = New System.Drawing.Size(240, 20)
        Me.txtEntityFaxNumber.TabIndex = 0
        Me.txtEntityFaxNumber.Text = "()   "
        '
        'lblEntityFaxNumber
        '
        Appearance39.TextHAlignAsString = "Right"
        Appearance39.TextVAlignAsString = "Middle"
        Me.lblEntityFaxNumber.Appearance = Appearance39
        Me.lblEntityFaxNumber.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblEntityFaxNumber.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblEntityFaxNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblEntityFaxNumber.Location = New System.Drawing.Point(10, 20)
        Me.lblEntityFaxNumber.Name = "lblEntityFaxNumber"
        Me.lblEntityFaxNumber.Padding = New System.Drawing.Size(5, 0)
        Me.lblEntityFaxNumber.Size = New System.Drawing.Size(130, 21)
        Me.lblEntityFaxNumber.TabIndex = 17
        Me.lblEntityFaxNumber.Text = "Numarası"
        '
        'lblFiscalYearEnd
        '
        Appearance40.TextHAlignAsString = "Right"
        Appearance40.TextVAlignAsString = "Middle"
        Me.lblFiscalYearEnd.Appearance = Appearance40
        Me.lblFiscalYearEnd.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblFiscalYearEnd.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblFiscalYearEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblFiscalYearEnd.Location = New System.Drawing.Point(10, 648)
        Me.lblFiscalYearEnd.Name = "lblFiscalYearEnd"
        Me.lblFiscalYearEnd.Padding = New System.Drawing.Size(5, 0)
        Me.lblFiscalYearEnd.Size = New System.Drawing.Size(140, 21)
        Me.lblFiscalYearEnd.TabIndex = 17
        Me.lblFiscalYearEnd.Text = "Dönem Bitiş Tarihi"
        '
        'lblFiscalYearStart
        '
        Appearance41.TextHAlignAsString = "Right"
        Appearance41.TextVAlignAsString = "Middle"
        Me.lblFiscalYearStart.Appearance = Appearance41
        Me.lblFiscalYearStart.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblFiscalYearStart.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblFiscalYearStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblFiscalYearStart.Location = New System.Drawing.Point(10, 625)
        Me.lblFiscalYearStart.Name = "lblFiscalYearStart"
        Me.lblFiscalYearStart.Padding = New System.Drawing.Size(5, 0)
        Me.lblFiscalYearStart.Size = New System.Drawing.Size(140, 21)
        Me.lblFiscalYearStart.TabIndex = 17
        Me.lblFiscalYearStart.Text = "Dönem Başlangıç Tarihi"
        '
        'lblBusinessDescription
        '
        Appearance42.TextHAlignAsString = "Right"
        Appearance42.TextVAlignAsString = "Middle"
        Me.lblBusinessDescription.Appearance = Appearance42
        Me.lblBusinessDescription.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblBusinessDescription.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblBusinessDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblBusinessDescription.Location = New System.Drawing.Point(10, 602)
        Me.lblBusinessDescription.Name = "lblBusinessDescription"
        Me.lblBusinessDescription.Padding = New System.Drawing.Size(5, 0)
        Me.lblBusinessDescription.Size = New System.Drawing.Size(140, 21)
        Me.lblBusinessDescription.TabIndex = 17
        Me.lblBusinessDescription.Text = "Faaliyet Konusu"
        UltraToolTipInfo33.ToolTipText = "İşletmenin faaliyet konusunu gösteren ""NACE"" kodu"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblBusinessDescription, UltraToolTipInfo33)
        '
        'grpSube
        '
        Me.grpSube.Controls.Add(Me.lblSubeKodu)
        Me.grpSube.Controls.Add(Me.lblSubeAdi)
        Me.grpSube.Controls.Add(Me.txtSubeKodu)
        Me.grpSube.Controls.Add(Me.txtSubeAdi)
        Me.grpSube.Enabled = False
        Me.grpSube.Location = New System.Drawing.Point(10, 179)
        Me.grpSube.Name = "grpSube"
        Me.grpSube.Size = New System.Drawing.Size(392, 75)
        Me.grpSube.TabIndex = 4
        Me.grpSube.Text = "Şube Bilgileri"
        '
        'lblSubeKodu
        '
        Appearance43.TextHAlignAsString = "Right"
        Appearance43.TextVAlignAsString = "Middle"
        Me.lblSubeKodu.Appearance = Appearance43
        Me.lblSubeKodu.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblSubeKodu.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblSubeKodu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblSubeKodu.Location = New System.Drawing.Point(10, 20)
        Me.lblSubeKodu.Name = "lblSubeKodu"
        Me.lblSubeKodu.Padding = New System.Drawing.Size(5, 0)
        Me.lblSubeKodu.Size = New System.Drawing.Size(130, 21)
        Me.lblSubeKodu.TabIndex = 17
        Me.lblSubeKodu.Text = "Şube Kodu"
        '
        'lblSubeAdi
        '
        Appearance44.TextHAlignAsString = "Right"
        Appearance44.TextVAlignAsString = "Middle"
        Me.lblSubeAdi.Appearance = Appearance44
        Me.lblSubeAdi.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblSubeAdi.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblSubeAdi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblSubeAdi.Location = New System.Drawing.Point(10, 43)
        Me.lblSubeAdi.Name = "lblSubeAdi"
        Me.lblSubeAdi.Padding = New System.Drawing.Size(5, 0)
        Me.lblSubeAdi.Size = New System.Drawing.Size(130, 21)
        Me.lblSubeAdi.TabIndex = 17
        Me.lblSubeAdi.Text = "Şube Adı"
        '
        'txtSubeKodu
        '
        Me.txtSubeKodu.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtSubeKodu.Location = New System.Drawing.Point(142, 20)
        Me.txtSubeKodu.MaxLength = 4
        Me.txtSubeKodu.Name = "txtSubeKodu"
        Me.txtSubeKodu.Size = New System.Drawing.Size(240, 21)
        Me.txtSubeKodu.TabIndex = 0
        '
        'txtSubeAdi
        '
        Me.txtSubeAdi.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtSubeAdi.Location = New System.Drawing.Point(142, 43)
        Me.txtSubeAdi.MaxLength = 50
        Me.txtSubeAdi.Name = "txtSubeAdi"
        Me.txtSubeAdi.Size = New System.Drawing.Size(240, 21)
        Me.txtSubeAdi.TabIndex = 1
        '
        'UltraGroupBox2
        '
        Me.UltraGroupBox2.Controls.Add(Me.cboPhoneNumberDescription)
        Me.UltraGroupBox2.Controls.Add(Me.txtPhoneNumber)
        Me.UltraGroupBox2.Controls.Add(Me.lblPhoneNumberDescription)
        Me.UltraGroupBox2.Controls.Add(Me.lblPhoneNumber)
        Me.UltraGroupBox2.Location = New System.Drawing.Point(10, 257)
        Me.UltraGroupBox2.Name = "UltraGroupBox2"
        Me.UltraGroupBox2.Size = New System.Drawing.Size(392, 75)
        Me.UltraGroupBox2.TabIndex = 6
        Me.UltraGroupBox2.Text = "Telefon Bilgileri"
        '
        'cboPhoneNumberDescription
        '
        Me.cboPhoneNumberDescription.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.cboPhoneNumberDescription.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboPhoneNumberDescription.Location = New System.Drawing.Point(142, 20)
        Me.cboPhoneNumberDescription.Name = "cboPhoneNumberDescription"
        Me.cboPhoneNumberDescription.Size = New System.Drawing.Size(240, 21)
        Me.cboPhoneNumberDescription.TabIndex = 0
        UltraToolTipInfo10.ToolTipText = "İşletme telefon bilgisinin nasıl tanımlandığı"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.cboPhoneNumberDescription, UltraToolTipInfo10)
        '
        'txtPhoneNumber
        '
        Me.txtPhoneNumber.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtPhoneNumber.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.OverrideMaskMode
        Me.txtPhoneNumber.InputMask = "(###) ### ## ##"
        Me.txtPhoneNumber.Location = New System.Drawing.Point(142, 43)
        Me.txtPhoneNumber.Name = "txtPhoneNumber"
        Me.txtPhoneNumber.NonAutoSizeHeight = 20
        Me.txtPhoneNumber.Size = New System.Drawing.Size(240, 20)
        Me.txtPhoneNumber.TabIndex = 1
        Me.txtPhoneNumber.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.txtPhoneNumber.Text = "()   "
        '
        'lblPhoneNumberDescription
        '
        Appearance24.TextHAlignAsString = "Right"
        Appearance24.TextVAlignAsString = "Middle"
        Me.lblPhoneNumberDescription.Appearance = Appearance24
        Me.lblPhoneNumberDescription.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblPhoneNumberDescription.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblPhoneNumberDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblPhoneNumberDescription.Location = New System.Drawing.Point(10, 20)
        Me.lblPhoneNumberDescription.Name = "lblPhoneNumberDescription"
        Me.lblPhoneNumberDescription.Padding = New System.Drawing.Size(5, 0)
        Me.lblPhoneNumberDescription.Size = New System.Drawing.Size(130, 21)
        Me.lblPhoneNumberDescription.TabIndex = 17
        Me.lblPhoneNumberDescription.Text = "Tipi"
        UltraToolTipInfo36.ToolTipText = "İşletme telefon bilgisinin nasıl tanımlandığı"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.lblPhoneNumberDescription, UltraToolTipInfo36)
        '
        'lblPhoneNumber
        '
        Appearance49.TextHAlignAsString = "Right"
        Appearance49.TextVAlignAsString = "Middle"
        Me.lblPhoneNumber.Appearance = Appearance49
        Me.lblPhoneNumber.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblPhoneNumber.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblPhoneNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblPhoneNumber.Location = New System.Drawing.Point(10, 43)
        Me.lblPhoneNumber.Name = "lblPhoneNumber"
        Me.lblPhoneNumber.Padding = New System.Drawing.Size(5, 0)
        Me.lblPhoneNumber.Size = New System.Drawing.Size(130, 21)
        Me.lblPhoneNumber.TabIndex = 17
        Me.lblPhoneNumber.Text = "Numarası"
        '
        'lblEntityWebSite
        '
        Appearance50.TextHAlignAsString = "Right"
        Appearance50.TextVAlignAsString = "Middle"
        Me.lblEntityWebSite.Appearance = Appearance50
        Me.lblEntityWebSite.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblEntityWebSite.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblEntityWebSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblEntityWebSite.Location = New System.Drawing.Point(10, 579)
        Me.lblEntityWebSite.Name = "lblEntityWebSite"
        Me.lblEntityWebSite.Padding = New System.Drawing.Size(5, 0)
        Me.lblEntityWebSite.Size = New System.Drawing.Size(140, 21)
        Me.lblEntityWebSite.TabIndex = 17
        Me.lblEntityWebSite.Text = "Web Sitesi"
        '
        'lblEntityEmailAddress
        '
        Appearance51.TextHAlignAsString = "Right"
        Appearance51.TextVAlignAsString = "Middle"
        Me.lblEntityEmailAddress.Appearance = Appearance51
        Me.lblEntityEmailAddress.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblEntityEmailAddress.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblEntityEmailAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblEntityEmailAddress.Location = New System.Drawing.Point(10, 556)
        Me.lblEntityEmailAddress.Name = "lblEntityEmailAddress"
        Me.lblEntityEmailAddress.Padding = New System.Drawing.Size(5, 0)
        Me.lblEntityEmailAddress.Size = New System.Drawing.Size(140, 21)
        Me.lblEntityEmailAddress.TabIndex = 17
        Me.lblEntityEmailAddress.Text = "E-Posta Adresi"
        '
        'txtEntityWebSite
        '
        Me.txtEntityWebSite.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtEntityWebSite.Location = New System.Drawing.Point(152, 579)
        Me.txtEntityWebSite.MaxLength = 100
        Me.txtEntityWebSite.Name = "txtEntityWebSite"
        Me.txtEntityWebSite.Size = New System.Drawing.Size(250, 21)
        Me.txtEntityWebSite.TabIndex = 10
        '
        'lblOrganizationDescription
        '
        Appearance45.TextHAlignAsString = "Right"
        Appearance45.TextVAlignAsString = "Middle"
        Me.lblOrganizationDescription.Appearance = Appearance45
        Me.lblOrganizationDescription.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblOrganizationDescription.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblOrganizationDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblOrganizationDescription.Location = New System.Drawing.Point(10, 105)
        Me.lblOrganizationDescription.Name = "lblOrganizationDescription"
        Me.lblOrganizationDescription.Padding = New System.Drawing.Size(5, 0)
        Me.lblOrganizationDescription.Size = New System.Drawing.Size(140, 21)
        Me.lblOrganizationDescription.TabIndex = 17
        Me.lblOrganizationDescription.Text = "Ticari Ünvanı"
        '
        'txtEntityEmailAddress
        '
        Me.txtEntityEmailAddress.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtEntityEmailAddress.Location = New System.Drawing.Point(152, 556)
        Me.txtEntityEmailAddress.MaxLength = 100
        Me.txtEntityEmailAddress.Name = "txtEntityEmailAddress"
        Me.txtEntityEmailAddress.Size = New System.Drawing.Size(250, 21)
        Me.txtEntityEmailAddress.TabIndex = 9
        '
        'lblOrganizationIdentifier
        '
        Appearance46.TextHAlignAsString = "Right"
        Appearance46.TextVAlignAsString = "Middle"
        Me.lblOrganizationIdentifier.Appearance = Appearance46
        Me.lblOrganizationIdentifier.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblOrganizationIdentifier.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblOrganizationIdentifier.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblOrganizationIdentifier.Location = New System.Drawing.Point(10, 82)
        Me.lblOrganizationIdentifier.Name = "lblOrganizationIdentifier"
        Me.lblOrganizationIdentifier.Padding = New System.Drawing.Size(5, 0)
        Me.lblOrganizationIdentifier.Size = New System.Drawing.Size(140, 21)
        Me.lblOrganizationIdentifier.TabIndex = 17
        Me.lblOrganizationIdentifier.Text = "İşletme Kısa Adı"
        '
        'txtOrganizationDescription
        '
        Me.txtOrganizationDescription.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtOrganizationDescription.Location = New System.Drawing.Point(152, 105)
        Me.txtOrganizationDescription.MaxLength = 100
        Me.txtOrganizationDescription.Name = "txtOrganizationDescription"
        Me.txtOrganizationDescription.Size = New System.Drawing.Size(250, 21)
        Me.txtOrganizationDescription.TabIndex = 2
        '
        'txtOrganizationIdentifier
        '
        Me.txtOrganizationIdentifier.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.txtOrganizationIdentifier.Location = New System.Drawing.Point(152, 82)
        Me.txtOrganizationIdentifier.MaxLength = 50
        Me.txtOrganizationIdentifier.Name = "txtOrganizationIdentifier"
        Me.txtOrganizationIdentifier.Size = New System.Drawing.Size(250, 21)
        Me.txtOrganizationIdentifier.TabIndex = 1
        '
        'lblEntityIdentifier
        '
        Appearance47.TextHAlignAsString = "Right"
        Appearance47.TextVAlignAsString = "Middle"
        Me.lblEntityIdentifier.Appearance = Appearance47
        Me.lblEntityIdentifier.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblEntityIdentifier.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblEntityIdentifier.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblEntityIdentifier.Location = New System.Drawing.Point(10, 59)
        Me.lblEntityIdentifier.Name = "lblEntityIdentifier"
        Me.lblEntityIdentifier.Padding = New System.Drawing.Size(5, 0)
        Me.lblEntityIdentifier.Size = New System.Drawing.Size(140, 21)
        Me.lblEntityIdentifier.TabIndex = 17
        Me.lblEntityIdentifier.Text = "Vergi Kimlik No"
        '
        'UltraToolTipManager1
        '
        Me.UltraToolTipManager1.ContainingControl = Me
        '
        'optAylikYukleme
        '
        Me.optAylikYukleme.AutoSize = True
        Me.optAylikYukleme.BackColor = System.Drawing.Color.Transparent
        Me.optAylikYukleme.Checked = True
        Me.optAylikYukleme.Location = New System.Drawing.Point(0, 3)
        Me.optAylikYukleme.Name = "optAylikYukleme"
        Me.optAylikYukleme.Size = New System.Drawing.Size(176, 17)
        Me.optAylikYukleme.TabIndex = 0
        Me.optAylikYukleme.TabStop = True
        Me.optAylikYukleme.Text = "Aylık Dönemlere Göre Yüklensin"
        Me.optAylikYukleme.UseVisualStyleBackColor = False
        '
        'optGeciciVergiDonemleriBazindaYukleme
        '
        Me.optGeciciVergiDonemleriBazindaYukleme.AutoSize = True
        Me.optGeciciVergiDonemleriBazindaYukleme.BackColor = System.Drawing.Color.Transparent
        Me.optGeciciVergiDonemleriBazindaYukleme.Location = New System.Drawing.Point(182, 3)
        Me.optGeciciVergiDonemleriBazindaYukleme.Name = "optGeciciVergiDonemleriBazindaYukleme"
        Me.optGeciciVergiDonemleriBazindaYukleme.Size = New System.Drawing.Size(260, 17)
        Me.optGeciciVergiDonemleriBazindaYukleme.TabIndex = 1
        Me.optGeciciVergiDonemleriBazindaYukleme.Text = "Geçici Vergi Dönemleri'ne göre e-Defter Yüklensin"
        Me.optGeciciVergiDonemleriBazindaYukleme.UseVisualStyleBackColor = False
        '
        'lblDefterYuklemeTercihi
        '
        Appearance48.TextHAlignAsString = "Right"
        Appearance48.TextVAlignAsString = "Middle"
        Me.lblDefterYuklemeTercihi.Appearance = Appearance48
        Me.lblDefterYuklemeTercihi.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblDefterYuklemeTercihi.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.lblDefterYuklemeTercihi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblDefterYuklemeTercihi.Location = New System.Drawing.Point(10, 128)
        Me.lblDefterYuklemeTercihi.Name = "lblDefterYuklemeTercihi"
        Me.lblDefterYuklemeTercihi.Padding = New System.Drawing.Size(5, 0)
        Me.lblDefterYuklemeTercihi.Size = New System.Drawing.Size(140, 21)
        Me.lblDefterYuklemeTercihi.TabIndex = 66
        Me.lblDefterYuklemeTercihi.Text = "Defter Yükleme Tercihi"
        '
        'pnlDefterYuklemeTercihi
        '
        Me.pnlDefterYuklemeTercihi.Controls.Add(Me.optAylikYukleme)
        Me.pnlDefterYuklemeTercihi.Controls.Add(Me.optGeciciVergiDonemleriBazindaYukleme)
        Me.pnlDefterYuklemeTercihi.Location = New System.Drawing.Point(152, 128)
        Me.pnlDefterYuklemeTercihi.Name = "pnlDefterYuklemeTercihi"
        Me.pnlDefterYuklemeTercihi.Size = New System.Drawing.Size(447, 21)
        Me.pnlDefterYuklemeTercihi.TabIndex = 3
        '
        'frmEntityInformation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(839, 688)
        Me.Controls.Add(Me.UltraGroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmEntityInformation"
        Me.Text = "İşletme Bilgileri"
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.UltraTabPageControl1.PerformLayout()
        CType(Me.UltraGroupBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox6.ResumeLayout(False)
        Me.UltraGroupBox6.PerformLayout()
        CType(Me.txtAccountantCountry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAccountantCity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAccountantAddressStreet2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAccountantStreet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAccountantBuildingNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAccountantTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAccountantName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAccountantEngagementTypeDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox7.ResumeLayout(False)
        Me.UltraGroupBox7.PerformLayout()
        CType(Me.cboAccountantContactPhoneNumberDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAccountantContactEmailAddress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        CType(Me.grpYMMAddress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpYMMAddress.ResumeLayout(False)
        Me.grpYMMAddress.PerformLayout()
        CType(Me.txtYMMCountry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYMMCity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYMMAddressStreet2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYMMStreet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYMMBuildingNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpYMMContactInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpYMMContactInfo.ResumeLayout(False)
        Me.grpYMMContactInfo.PerformLayout()
        CType(Me.cboYMMContactPhoneNumberDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYMMContactEmailAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYMMEngagementTypeDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYMMName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.UltraGroupBox1.PerformLayout()
        Me.toolStripMain.ResumeLayout(False)
        Me.toolStripMain.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.grpTasfiye, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTasfiye.ResumeLayout(False)
        Me.grpTasfiye.PerformLayout()
        CType(Me.dteTasfiyeTarihi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbAccountantInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbAccountantInfo.ResumeLayout(False)
        CType(Me.chkTasfiye, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkKDVyeTabi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSube, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEntityIdentifier, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dteFiscalYearEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dteFiscalYearStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBusinessDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox8.ResumeLayout(False)
        Me.UltraGroupBox8.PerformLayout()
        CType(Me.txtBeratXml, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYevmiyeXml, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJournalEndDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJournalStartDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox4.ResumeLayout(False)
        Me.UltraGroupBox4.PerformLayout()
        CType(Me.txtOrganizationAddressCountry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOrganizationAddressCity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOrganizationAddressStreet2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOrganizationAddressStreet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOrganizationBuildingNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox3.ResumeLayout(False)
        Me.UltraGroupBox3.PerformLayout()
        CType(Me.grpSube, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSube.ResumeLayout(False)
        Me.grpSube.PerformLayout()
        CType(Me.txtSubeKodu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSubeAdi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox2.ResumeLayout(False)
        Me.UltraGroupBox2.PerformLayout()
        CType(Me.cboPhoneNumberDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEntityWebSite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEntityEmailAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOrganizationDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOrganizationIdentifier, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDefterYuklemeTercihi.ResumeLayout(False)
        Me.pnlDefterYuklemeTercihi.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
