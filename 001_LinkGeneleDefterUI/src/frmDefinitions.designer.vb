Partial Class frmDefinitions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDefinitions))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton2 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PropertyStorage6 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage()
        Dim WinCommonPropertyStorage6 As Link.Common.Controls.WinEditors.CommonPropertyStorage = New Link.Common.Controls.WinEditors.CommonPropertyStorage()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PropertyStorage7 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage()
        Dim WinCommonPropertyStorage7 As Link.Common.Controls.WinEditors.CommonPropertyStorage = New Link.Common.Controls.WinEditors.CommonPropertyStorage()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem8 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem9 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem10 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem11 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem12 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem13 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem14 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem15 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PropertyStorage8 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage()
        Dim PropertyStorage9 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EDefterTab As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim ServicesTab As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim CardTypeTab As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim TimeStampTab As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim ProxyTab As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim AdvancedTab As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim CloudTab As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.tpEDefter = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.txtEBookArchieveSecondaryFolder = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblEBookArchieveSecondaryFolder = New Infragistics.Win.Misc.UltraLabel()
        Me.txtEBookArchieve = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblEBookArcieve = New Infragistics.Win.Misc.UltraLabel()
        Me.optApproveComplete = New System.Windows.Forms.RadioButton()
        Me.optApprovePartial = New System.Windows.Forms.RadioButton()
        Me.grpApprovePartial = New Link.Common.Controls.WinContainers.WinGroupBox()
        Me.txtApprovePartial = New Link.Common.Controls.WinEditors.WinMaskedEdit()
        Me.lblApprovePartial = New Infragistics.Win.Misc.UltraLabel()
        Me.txtMaxDefterKayitSayisi = New Link.Common.Controls.WinEditors.WinMaskedEdit()
        Me.lblFootNote1 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblFootNote2 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblFootNote3 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblMaxDefterKayitSayisi = New Infragistics.Win.Misc.UltraLabel()
        Me.chkEDefterProcessOnService = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.tpServices = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.optSignClient = New System.Windows.Forms.RadioButton()
        Me.optSignServer = New System.Windows.Forms.RadioButton()
        Me.txtEDefterServiceAddress = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblEDefterServiceAddress = New Infragistics.Win.Misc.UltraLabel()
        Me.grpSignServerAddress = New Link.Common.Controls.WinContainers.WinGroupBox()
        Me.txtPin = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.grdWebServices = New Link.Common.Controls.LinkGrid()
        Me.toolWebServices = New System.Windows.Forms.ToolStrip()
        Me.toolAddService = New System.Windows.Forms.ToolStripButton()
        Me.toolRemoveService = New System.Windows.Forms.ToolStripButton()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.optSignClient2 = New System.Windows.Forms.RadioButton()
        Me.optSignServer2 = New System.Windows.Forms.RadioButton()
        Me.grpSignServerAddress2 = New Link.Common.Controls.WinContainers.WinGroupBox()
        Me.txtSignServerPin2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtSignServer2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblSignServerPin2 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblSignServer2 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblHint = New Infragistics.Win.Misc.UltraLabel()
        Me.cboCardType = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.txtLibName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblLibName = New Infragistics.Win.Misc.UltraLabel()
        Me.lblCardType = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.btnRefreshCredit = New System.Windows.Forms.Button()
        Me.txtTimestampCredit = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtPwd = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtUID = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtServer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblTimestampCredit = New Infragistics.Win.Misc.UltraLabel()
        Me.lblPwd = New Infragistics.Win.Misc.UltraLabel()
        Me.lblUID = New Infragistics.Win.Misc.UltraLabel()
        Me.lblServer = New Infragistics.Win.Misc.UltraLabel()
        Me.tpProxy = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.lblProxyAddress = New Infragistics.Win.Misc.UltraLabel()
        Me.txtProxyPass = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblProxyUser = New Infragistics.Win.Misc.UltraLabel()
        Me.txtProxyAddress = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtProxyPort = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblProxyPass = New Infragistics.Win.Misc.UltraLabel()
        Me.lblProxyPort = New Infragistics.Win.Misc.UltraLabel()
        Me.txtProxyUser = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.btnActiveDirectory_UserMapping = New System.Windows.Forms.Button()
        Me.chkClearWorkFlowStatus = New Link.Common.Controls.WinEditors.WinCheck()
        Me.chkResetGridLayout = New Link.Common.Controls.WinEditors.WinCheck()
        Me.chkSematronKebir = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkUseActiveDirectoryAuthentication = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkSematronYevmiye = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkEraseFilesAfterArchive = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkTruncateMHI = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkTruncateJournalEntries = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.txtCloudCorporateCode = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblCloudCorporateCode = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlCloudUsageStats = New System.Windows.Forms.Panel()
        Me.lblCloudType = New Infragistics.Win.Misc.UltraLabel()
        Me.cboCloudType = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.btnCloudTest = New System.Windows.Forms.Button()
        Me.txtCloudPadw = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtCloudUserName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblCloudPadw = New Infragistics.Win.Misc.UltraLabel()
        Me.lblCloudUserName = New Infragistics.Win.Misc.UltraLabel()
        Me.ilPath = New System.Windows.Forms.ImageList(Me.components)
        Me.toolCancel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolOk = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.miniToolStrip = New System.Windows.Forms.ToolStrip()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.tbDefs = New Link.Common.Controls.WinContainers.WinTabControl()
        Me.bgTestCloud = New Link.Genel.eDefter.UI.frmDefinitions.AbortableBackgroundWorker()
        Me.tmrUIBehaviour = New System.Windows.Forms.Timer(Me.components)
        Me.errCloud = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.bgStatCloud = New Link.Genel.eDefter.UI.frmDefinitions.AbortableBackgroundWorker()
        Me.lblShowPassword = New System.Windows.Forms.Label()
        Me.tpEDefter.SuspendLayout()
        CType(Me.txtEBookArchieveSecondaryFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEBookArchieve, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpApprovePartial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpApprovePartial.SuspendLayout()
        CType(Me.chkEDefterProcessOnService, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpServices.SuspendLayout()
        CType(Me.txtEDefterServiceAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpSignServerAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSignServerAddress.SuspendLayout()
        CType(Me.txtPin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdWebServices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.toolWebServices.SuspendLayout()
        Me.UltraTabPageControl3.SuspendLayout()
        CType(Me.grpSignServerAddress2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSignServerAddress2.SuspendLayout()
        CType(Me.txtSignServerPin2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSignServer2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCardType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLibName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.txtTimestampCredit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPwd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtServer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpProxy.SuspendLayout()
        CType(Me.txtProxyPass, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProxyAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProxyPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProxyUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl4.SuspendLayout()
        CType(Me.chkClearWorkFlowStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkResetGridLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSematronKebir, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkUseActiveDirectoryAuthentication, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSematronYevmiye, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkEraseFilesAfterArchive, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkTruncateMHI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkTruncateJournalEntries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.txtCloudCorporateCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCloudType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCloudPadw, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCloudUserName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.tbDefs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbDefs.SuspendLayout()
        CType(Me.errCloud, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tpEDefter
        '
        Me.tpEDefter.Controls.Add(Me.txtEBookArchieveSecondaryFolder)
        Me.tpEDefter.Controls.Add(Me.lblEBookArchieveSecondaryFolder)
        Me.tpEDefter.Controls.Add(Me.txtEBookArchieve)
        Me.tpEDefter.Controls.Add(Me.lblEBookArcieve)
        Me.tpEDefter.Controls.Add(Me.optApproveComplete)
        Me.tpEDefter.Controls.Add(Me.optApprovePartial)
        Me.tpEDefter.Controls.Add(Me.grpApprovePartial)
        Me.tpEDefter.Controls.Add(Me.txtMaxDefterKayitSayisi)
        Me.tpEDefter.Controls.Add(Me.lblFootNote1)
        Me.tpEDefter.Controls.Add(Me.lblFootNote2)
        Me.tpEDefter.Controls.Add(Me.lblFootNote3)
        Me.tpEDefter.Controls.Add(Me.lblMaxDefterKayitSayisi)
        Me.tpEDefter.Controls.Add(Me.chkEDefterProcessOnService)
        Me.tpEDefter.Location = New System.Drawing.Point(-10000, -10000)
        Me.tpEDefter.Name = "tpEDefter"
        Me.tpEDefter.Size = New System.Drawing.Size(540, 373)
        '
        'txtEBookArchieveSecondaryFolder
        '
        Me.txtEBookArchieveSecondaryFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.Image = resources.GetObject("Appearance1.Image")
        Appearance1.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance1.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton1.Appearance = Appearance1
        EditorButton1.Width = 14
        Me.txtEBookArchieveSecondaryFolder.ButtonsRight.Add(EditorButton1)
        Me.txtEBookArchieveSecondaryFolder.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtEBookArchieveSecondaryFolder.Location = New System.Drawing.Point(152, 37)
        Me.txtEBookArchieveSecondaryFolder.MaxLength = 50
        Me.txtEBookArchieveSecondaryFolder.Name = "txtEBookArchieveSecondaryFolder"
        Me.txtEBookArchieveSecondaryFolder.Size = New System.Drawing.Size(380, 21)
        Me.txtEBookArchieveSecondaryFolder.TabIndex = 1
        '
        'lblEBookArchieveSecondaryFolder
        '
        Appearance2.TextHAlignAsString = "Right"
        Appearance2.TextVAlignAsString = "Middle"
        Me.lblEBookArchieveSecondaryFolder.Appearance = Appearance2
        Me.lblEBookArchieveSecondaryFolder.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblEBookArchieveSecondaryFolder.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblEBookArchieveSecondaryFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblEBookArchieveSecondaryFolder.Location = New System.Drawing.Point(10, 37)
        Me.lblEBookArchieveSecondaryFolder.Name = "lblEBookArchieveSecondaryFolder"
        Me.lblEBookArchieveSecondaryFolder.Padding = New System.Drawing.Size(5, 0)
        Me.lblEBookArchieveSecondaryFolder.Size = New System.Drawing.Size(140, 21)
        Me.lblEBookArchieveSecondaryFolder.TabIndex = 11
        Me.lblEBookArchieveSecondaryFolder.Text = "İkincil Kopya Dizini**"
        '
        'txtEBookArchieve
        '
        Me.txtEBookArchieve.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.Image = resources.GetObject("Appearance3.Image")
        Appearance3.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance3.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton2.Appearance = Appearance3
        EditorButton2.Width = 14
        Me.txtEBookArchieve.ButtonsRight.Add(EditorButton2)
        Me.txtEBookArchieve.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtEBookArchieve.Location = New System.Drawing.Point(152, 12)
        Me.txtEBookArchieve.MaxLength = 50
        Me.txtEBookArchieve.Name = "txtEBookArcieve"
        Me.txtEBookArchieve.Size = New System.Drawing.Size(380, 21)
        Me.txtEBookArchieve.TabIndex = 0
        '
        'lblEBookArcieve
        '
        Appearance4.TextHAlignAsString = "Right"
        Appearance4.TextVAlignAsString = "Middle"
        Me.lblEBookArcieve.Appearance = Appearance4
        Me.lblEBookArcieve.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblEBookArcieve.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblEBookArcieve.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblEBookArcieve.Location = New System.Drawing.Point(10, 12)
        Me.lblEBookArcieve.Name = "lblEBookArcieve"
        Me.lblEBookArcieve.Padding = New System.Drawing.Size(5, 0)
        Me.lblEBookArcieve.Size = New System.Drawing.Size(140, 21)
        Me.lblEBookArcieve.TabIndex = 10
        Me.lblEBookArcieve.Text = "Arşiv Dizini*"
        '
        'optApproveComplete
        '
        Me.optApproveComplete.AutoSize = True
        Me.optApproveComplete.BackColor = System.Drawing.Color.Transparent
        Me.optApproveComplete.Checked = True
        Me.optApproveComplete.Location = New System.Drawing.Point(9, 117)
        Me.optApproveComplete.Name = "optApproveComplete"
        Me.optApproveComplete.Size = New System.Drawing.Size(211, 17)
        Me.optApproveComplete.TabIndex = 4
        Me.optApproveComplete.TabStop = True
        Me.optApproveComplete.Text = "Yevmiye dönemi tek seferde onaylansın"
        Me.optApproveComplete.UseVisualStyleBackColor = False
        '
        'optApprovePartial
        '
        Me.optApprovePartial.AutoSize = True
        Me.optApprovePartial.BackColor = System.Drawing.Color.Transparent
        Me.optApprovePartial.Location = New System.Drawing.Point(226, 117)
        Me.optApprovePartial.Name = "optApprovePartial"
        Me.optApprovePartial.Size = New System.Drawing.Size(174, 17)
        Me.optApprovePartial.TabIndex = 5
        Me.optApprovePartial.Text = "Onaylama kayıt bazında yapılsın"
        Me.optApprovePartial.UseVisualStyleBackColor = False
        '
        'grpApprovePartial
        '
        Me.grpApprovePartial.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance5.BackColor = System.Drawing.Color.Transparent
        Me.grpApprovePartial.Appearance = Appearance5
        Me.grpApprovePartial.Controls.Add(Me.txtApprovePartial)
        Me.grpApprovePartial.Controls.Add(Me.lblApprovePartial)
        Me.grpApprovePartial.Enabled = False
        Me.grpApprovePartial.HelpContextID = "None"
        Me.grpApprovePartial.Location = New System.Drawing.Point(8, 139)
        Me.grpApprovePartial.Name = "grpApprovePartial"
        Me.grpApprovePartial.Size = New System.Drawing.Size(523, 56)
        Me.grpApprovePartial.TabIndex = 6
        Me.grpApprovePartial.Text = "Bir seferde onaylanabilecek maksimum yevmiye sayısını giriniz"
        '
        'txtApprovePartial
        '
        Appearance6.TextHAlignAsString = "Right"
        Me.txtApprovePartial.Appearance = Appearance6
        Me.txtApprovePartial.AutoSize = False
        PropertyStorage6.DataField = ""
        PropertyStorage6.IsHashed = False
        PropertyStorage6.IsPrimary = False
        PropertyStorage6.Path = ""
        PropertyStorage6.SELECT = ""
        Me.txtApprovePartial.CustomProperties = PropertyStorage6
        Me.txtApprovePartial.DynamicFilter = Nothing
        Me.txtApprovePartial.EditAs = CType(1, Infragistics.Win.UltraWinMaskedEdit.EditAsType)
        Me.txtApprovePartial.FitTextIntoColumn = False
        WinCommonPropertyStorage6.CanChangeColumnCollection = True
        WinCommonPropertyStorage6.ChildControlID = ""
        WinCommonPropertyStorage6.CodeField = ""
        WinCommonPropertyStorage6.ContextID = ""
        WinCommonPropertyStorage6.DisplayField = ""
        WinCommonPropertyStorage6.F10Caption = ""
        WinCommonPropertyStorage6.F9Caption = ""
        WinCommonPropertyStorage6.FilterList = Nothing
        WinCommonPropertyStorage6.HelpContextID = "None"
        WinCommonPropertyStorage6.IsF9EditorButtonVisible = True
        WinCommonPropertyStorage6.Level = -1
        WinCommonPropertyStorage6.m_f10 = Nothing
        WinCommonPropertyStorage6.NonEditablePartText = ""
        WinCommonPropertyStorage6.NonEditablePartWidth = 0
        WinCommonPropertyStorage6.ParentControlID = ""
        WinCommonPropertyStorage6.ParentIDColumnName = ""
        WinCommonPropertyStorage6.PopUpType = CType(0, Link.Common.Controls.WinEditors.CommonPropertyStorage.enumPopUpType)
        WinCommonPropertyStorage6.RowsPerPage = 21
        WinCommonPropertyStorage6.selectedPopUp = ""
        WinCommonPropertyStorage6.Table = ""
        WinCommonPropertyStorage6.TreeViewLeafFilter = ""
        WinCommonPropertyStorage6.TreeViewRootFilter = ""
        Me.txtApprovePartial.GeneralProperties = WinCommonPropertyStorage6
        Me.txtApprovePartial.InputMask = "nnnnnnnnn"
        Me.txtApprovePartial.Location = New System.Drawing.Point(247, 23)
        Me.txtApprovePartial.MyInducedDesignMode = False
        Me.txtApprovePartial.Name = "txtApprovePartial"
        Me.txtApprovePartial.Navigator = Nothing
        Me.txtApprovePartial.NonAutoSizeHeight = 0
        Me.txtApprovePartial.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtApprovePartial.Size = New System.Drawing.Size(73, 21)
        Me.txtApprovePartial.TabIndex = 0
        Me.txtApprovePartial.Text = "2000000"
        Me.txtApprovePartial.TreeForm = False
        Me.txtApprovePartial.VirtualMode = True
        '
        'lblApprovePartial
        '
        Appearance7.TextHAlignAsString = "Right"
        Appearance7.TextVAlignAsString = "Middle"
        Me.lblApprovePartial.Appearance = Appearance7
        Me.lblApprovePartial.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblApprovePartial.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblApprovePartial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblApprovePartial.Location = New System.Drawing.Point(17, 23)
        Me.lblApprovePartial.Name = "lblApprovePartial"
        Me.lblApprovePartial.Padding = New System.Drawing.Size(5, 0)
        Me.lblApprovePartial.Size = New System.Drawing.Size(229, 21)
        Me.lblApprovePartial.TabIndex = 1
        Me.lblApprovePartial.Text = "Maksimum Yevmiye Sayısı"
        '
        'txtMaxDefterKayitSayisi
        '
        Appearance8.TextHAlignAsString = "Right"
        Me.txtMaxDefterKayitSayisi.Appearance = Appearance8
        Me.txtMaxDefterKayitSayisi.AutoSize = False
        PropertyStorage7.DataField = ""
        PropertyStorage7.IsHashed = False
        PropertyStorage7.IsPrimary = False
        PropertyStorage7.Path = ""
        PropertyStorage7.SELECT = ""
        Me.txtMaxDefterKayitSayisi.CustomProperties = PropertyStorage7
        Me.txtMaxDefterKayitSayisi.DynamicFilter = Nothing
        Me.txtMaxDefterKayitSayisi.EditAs = CType(1, Infragistics.Win.UltraWinMaskedEdit.EditAsType)
        Me.txtMaxDefterKayitSayisi.FitTextIntoColumn = False
        WinCommonPropertyStorage7.CanChangeColumnCollection = True
        WinCommonPropertyStorage7.ChildControlID = ""
        WinCommonPropertyStorage7.CodeField = ""
        WinCommonPropertyStorage7.ContextID = ""
        WinCommonPropertyStorage7.DisplayField = ""
        WinCommonPropertyStorage7.F10Caption = ""
        WinCommonPropertyStorage7.F9Caption = ""
        WinCommonPropertyStorage7.FilterList = Nothing
        WinCommonPropertyStorage7.HelpContextID = "None"
        WinCommonPropertyStorage7.IsF9EditorButtonVisible = True
        WinCommonPropertyStorage7.Level = -1
        WinCommonPropertyStorage7.m_f10 = Nothing
        WinCommonPropertyStorage7.NonEditablePartText = ""
        WinCommonPropertyStorage7.NonEditablePartWidth = 0
        WinCommonPropertyStorage7.ParentControlID = ""
        WinCommonPropertyStorage7.ParentIDColumnName = ""
        WinCommonPropertyStorage7.PopUpType = CType(0, Link.Common.Controls.WinEditors.CommonPropertyStorage.enumPopUpType)
        WinCommonPropertyStorage7.RowsPerPage = 21
        WinCommonPropertyStorage7.selectedPopUp = ""
        WinCommonPropertyStorage7.Table = ""
        WinCommonPropertyStorage7.TreeViewLeafFilter = ""
        WinCommonPropertyStorage7.TreeViewRootFilter = ""
        Me.txtMaxDefterKayitSayisi.GeneralProperties = WinCommonPropertyStorage7
        Me.txtMaxDefterKayitSayisi.InputMask = "nnnnnnnnn"
        Me.txtMaxDefterKayitSayisi.Location = New System.Drawing.Point(280, 64)
        Me.txtMaxDefterKayitSayisi.MyInducedDesignMode = False
        Me.txtMaxDefterKayitSayisi.Name = "txtMaxDefterKayitSayisi"
        Me.txtMaxDefterKayitSayisi.Navigator = Nothing
        Me.txtMaxDefterKayitSayisi.NonAutoSizeHeight = 0
        Me.txtMaxDefterKayitSayisi.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtMaxDefterKayitSayisi.Size = New System.Drawing.Size(69, 21)
        Me.txtMaxDefterKayitSayisi.TabIndex = 2
        Me.txtMaxDefterKayitSayisi.Text = "50000"
        Me.txtMaxDefterKayitSayisi.TreeForm = False
        Me.txtMaxDefterKayitSayisi.VirtualMode = True
        '
        'lblFootNote1
        '
        Me.lblFootNote1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance9.TextHAlignAsString = "Left"
        Appearance9.TextVAlignAsString = "Middle"
        Me.lblFootNote1.Appearance = Appearance9
        Me.lblFootNote1.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblFootNote1.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.None
        Me.lblFootNote1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblFootNote1.Location = New System.Drawing.Point(9, 201)
        Me.lblFootNote1.Name = "lblFootNote1"
        Me.lblFootNote1.Padding = New System.Drawing.Size(5, 0)
        Me.lblFootNote1.Size = New System.Drawing.Size(523, 44)
        Me.lblFootNote1.TabIndex = 7
        Me.lblFootNote1.Text = resources.GetString("lblFootNote1.Text")
        '
        'lblFootNote2
        '
        Me.lblFootNote2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance10.TextHAlignAsString = "Left"
        Appearance10.TextVAlignAsString = "Middle"
        Me.lblFootNote2.Appearance = Appearance10
        Me.lblFootNote2.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblFootNote2.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.None
        Me.lblFootNote2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblFootNote2.Location = New System.Drawing.Point(8, 247)
        Me.lblFootNote2.Name = "lblFootNote2"
        Me.lblFootNote2.Padding = New System.Drawing.Size(5, 0)
        Me.lblFootNote2.Size = New System.Drawing.Size(524, 44)
        Me.lblFootNote2.TabIndex = 8
        Me.lblFootNote2.Text = resources.GetString("lblFootNote2.Text")
        '
        'lblFootNote3
        '
        Me.lblFootNote3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance11.TextHAlignAsString = "Left"
        Appearance11.TextVAlignAsString = "Middle"
        Me.lblFootNote3.Appearance = Appearance11
        Me.lblFootNote3.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblFootNote3.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.None
        Me.lblFootNote3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblFootNote3.Location = New System.Drawing.Point(9, 295)
        Me.lblFootNote3.Name = "lblFootNote3"
        Me.lblFootNote3.Padding = New System.Drawing.Size(5, 0)
        Me.lblFootNote3.Size = New System.Drawing.Size(523, 70)
        Me.lblFootNote3.TabIndex = 9
        Me.lblFootNote3.Text = resources.GetString("lblFootNote3.Text")
        '
        'lblMaxDefterKayitSayisi
        '
        Appearance12.TextHAlignAsString = "Right"
        Appearance12.TextVAlignAsString = "Middle"
        Me.lblMaxDefterKayitSayisi.Appearance = Appearance12
        Me.lblMaxDefterKayitSayisi.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblMaxDefterKayitSayisi.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblMaxDefterKayitSayisi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblMaxDefterKayitSayisi.Location = New System.Drawing.Point(10, 64)
        Me.lblMaxDefterKayitSayisi.Name = "lblMaxDefterKayitSayisi"
        Me.lblMaxDefterKayitSayisi.Padding = New System.Drawing.Size(5, 0)
        Me.lblMaxDefterKayitSayisi.Size = New System.Drawing.Size(264, 21)
        Me.lblMaxDefterKayitSayisi.TabIndex = 12
        Me.lblMaxDefterKayitSayisi.Text = "Deftere Alınabilecek Maksimum Kayıt Sayısı***"
        '
        'chkEDefterProcessOnService
        '
        Me.chkEDefterProcessOnService.BackColor = System.Drawing.Color.Transparent
        Me.chkEDefterProcessOnService.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkEDefterProcessOnService.Checked = True
        Me.chkEDefterProcessOnService.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEDefterProcessOnService.Location = New System.Drawing.Point(10, 91)
        Me.chkEDefterProcessOnService.Name = "chkEDefterProcessOnService"
        Me.chkEDefterProcessOnService.Size = New System.Drawing.Size(319, 20)
        Me.chkEDefterProcessOnService.TabIndex = 3
        Me.chkEDefterProcessOnService.Text = "Defter oluşturma işlemleri servis üzerinden yapılsın."
        '
        'tpServices
        '
        Me.tpServices.Controls.Add(Me.optSignClient)
        Me.tpServices.Controls.Add(Me.optSignServer)
        Me.tpServices.Controls.Add(Me.txtEDefterServiceAddress)
        Me.tpServices.Controls.Add(Me.lblEDefterServiceAddress)
        Me.tpServices.Controls.Add(Me.grpSignServerAddress)
        Me.tpServices.Location = New System.Drawing.Point(-10000, -10000)
        Me.tpServices.Name = "tpServices"
        Me.tpServices.Size = New System.Drawing.Size(540, 373)
        '
        'optSignClient
        '
        Me.optSignClient.AutoSize = True
        Me.optSignClient.Checked = True
        Me.optSignClient.Location = New System.Drawing.Point(11, 41)
        Me.optSignClient.Name = "optSignClient"
        Me.optSignClient.Size = New System.Drawing.Size(316, 17)
        Me.optSignClient.TabIndex = 47
        Me.optSignClient.TabStop = True
        Me.optSignClient.Text = "Elektronik imzalama yerel bilgisayara bağlı Akıllı Kart ile yapılsın"
        Me.optSignClient.UseVisualStyleBackColor = True
        '
        'optSignServer
        '
        Me.optSignServer.AutoSize = True
        Me.optSignServer.Location = New System.Drawing.Point(11, 64)
        Me.optSignServer.Name = "optSignServer"
        Me.optSignServer.Size = New System.Drawing.Size(287, 17)
        Me.optSignServer.TabIndex = 46
        Me.optSignServer.Text = "Elektronik imzalama e-İmza sunucusu üzerinden yapılsın"
        Me.optSignServer.UseVisualStyleBackColor = True
        '
        'txtEDefterServiceAddress
        '
        Me.txtEDefterServiceAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEDefterServiceAddress.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtEDefterServiceAddress.Location = New System.Drawing.Point(155, 14)
        Me.txtEDefterServiceAddress.MaxLength = 50
        Me.txtEDefterServiceAddress.Name = "txtEDefterServiceAddress"
        Me.txtEDefterServiceAddress.Size = New System.Drawing.Size(377, 21)
        Me.txtEDefterServiceAddress.TabIndex = 44
        '
        'lblEDefterServiceAddress
        '
        Appearance13.TextHAlignAsString = "Right"
        Appearance13.TextVAlignAsString = "Middle"
        Me.lblEDefterServiceAddress.Appearance = Appearance13
        Me.lblEDefterServiceAddress.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblEDefterServiceAddress.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblEDefterServiceAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblEDefterServiceAddress.Location = New System.Drawing.Point(8, 14)
        Me.lblEDefterServiceAddress.Name = "lblEDefterServiceAddress"
        Me.lblEDefterServiceAddress.Padding = New System.Drawing.Size(5, 0)
        Me.lblEDefterServiceAddress.Size = New System.Drawing.Size(145, 21)
        Me.lblEDefterServiceAddress.TabIndex = 45
        Me.lblEDefterServiceAddress.Text = "e-Defter Sunucu Adresi"
        '
        'grpSignServerAddress
        '
        Me.grpSignServerAddress.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSignServerAddress.Controls.Add(Me.txtPin)
        Me.grpSignServerAddress.Controls.Add(Me.grdWebServices)
        Me.grpSignServerAddress.Controls.Add(Me.toolWebServices)
        Me.grpSignServerAddress.HelpContextID = "None"
        Me.grpSignServerAddress.Location = New System.Drawing.Point(8, 87)
        Me.grpSignServerAddress.Name = "grpSignServerAddress"
        Me.grpSignServerAddress.Size = New System.Drawing.Size(524, 283)
        Me.grpSignServerAddress.TabIndex = 42
        Me.grpSignServerAddress.Text = "e-İmza sunucu adreslerini giriniz"
        '
        'txtPin
        '
        Me.txtPin.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtPin.Location = New System.Drawing.Point(99, 96)
        Me.txtPin.MaxLength = 50
        Me.txtPin.Name = "txtPin"
        Me.txtPin.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.txtPin.Size = New System.Drawing.Size(57, 21)
        Me.txtPin.TabIndex = 25
        Me.txtPin.Visible = False
        '
        'grdWebServices
        '
        Me.grdWebServices.CardViewHeader = Nothing
        Me.grdWebServices.DataViewMode = False
        Me.grdWebServices.DefaultData = Nothing
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.grdWebServices.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdWebServices.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.grdWebServices.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdWebServices.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.grdWebServices.DisplayLayout.MaxColScrollRegions = 1
        Me.grdWebServices.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdWebServices.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdWebServices.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.grdWebServices.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdWebServices.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.grdWebServices.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdWebServices.DisplayLayout.Override.CellAppearance = Appearance20
        Me.grdWebServices.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdWebServices.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.grdWebServices.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.grdWebServices.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.grdWebServices.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.grdWebServices.DisplayLayout.Override.RowAppearance = Appearance23
        Me.grdWebServices.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdWebServices.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.grdWebServices.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.grdWebServices.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.grdWebServices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdWebServices.F9EditorControlCollection = Nothing
        Me.grdWebServices.HelpContextIDGrid = "Liste"
        Me.grdWebServices.keyLogSearchMode = True
        Me.grdWebServices.LayoutName = Nothing
        Me.grdWebServices.Location = New System.Drawing.Point(3, 47)
        Me.grdWebServices.Name = "grdWebServices"
        Me.grdWebServices.Navigator = Nothing
        Me.grdWebServices.PopupMenuName = ""
        Me.grdWebServices.RecordChecker = False
        Me.grdWebServices.SimpleHelp = False
        Me.grdWebServices.Size = New System.Drawing.Size(518, 233)
        Me.grdWebServices.TabIndex = 2
        Me.grdWebServices.TreePropertyStorage = Nothing
        Me.grdWebServices.UseFixedHeaders = True
        Me.grdWebServices.VariableColumnList = Nothing
        '
        'toolWebServices
        '
        Me.toolWebServices.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.toolWebServices.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolAddService, Me.toolRemoveService})
        Me.toolWebServices.Location = New System.Drawing.Point(3, 16)
        Me.toolWebServices.Name = "toolWebServices"
        Me.toolWebServices.Size = New System.Drawing.Size(518, 31)
        Me.toolWebServices.TabIndex = 1
        Me.toolWebServices.Text = "ToolStrip1"
        '
        'toolAddService
        '
        Me.toolAddService.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolAddService.Image = CType(resources.GetObject("toolAddService.Image"), System.Drawing.Image)
        Me.toolAddService.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolAddService.Name = "toolAddService"
        Me.toolAddService.Size = New System.Drawing.Size(28, 28)
        Me.toolAddService.Text = "Satır ekle"
        '
        'toolRemoveService
        '
        Me.toolRemoveService.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolRemoveService.Image = CType(resources.GetObject("toolRemoveService.Image"), System.Drawing.Image)
        Me.toolRemoveService.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolRemoveService.Name = "toolRemoveService"
        Me.toolRemoveService.Size = New System.Drawing.Size(28, 28)
        Me.toolRemoveService.Text = "Satırı Sil"
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.optSignClient2)
        Me.UltraTabPageControl3.Controls.Add(Me.optSignServer2)
        Me.UltraTabPageControl3.Controls.Add(Me.grpSignServerAddress2)
        Me.UltraTabPageControl3.Controls.Add(Me.lblHint)
        Me.UltraTabPageControl3.Controls.Add(Me.cboCardType)
        Me.UltraTabPageControl3.Controls.Add(Me.txtLibName)
        Me.UltraTabPageControl3.Controls.Add(Me.lblLibName)
        Me.UltraTabPageControl3.Controls.Add(Me.lblCardType)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(540, 373)
        '
        'optSignClient2
        '
        Me.optSignClient2.AutoSize = True
        Me.optSignClient2.Checked = True
        Me.optSignClient2.Location = New System.Drawing.Point(10, 70)
        Me.optSignClient2.Name = "optSignClient2"
        Me.optSignClient2.Size = New System.Drawing.Size(316, 17)
        Me.optSignClient2.TabIndex = 54
        Me.optSignClient2.TabStop = True
        Me.optSignClient2.Text = "Elektronik imzalama yerel bilgisayara bağlı Akıllı Kart ile yapılsın"
        Me.optSignClient2.UseVisualStyleBackColor = True
        '
        'optSignServer2
        '
        Me.optSignServer2.AutoSize = True
        Me.optSignServer2.Location = New System.Drawing.Point(10, 93)
        Me.optSignServer2.Name = "optSignServer2"
        Me.optSignServer2.Size = New System.Drawing.Size(287, 17)
        Me.optSignServer2.TabIndex = 53
        Me.optSignServer2.Text = "Elektronik imzalama e-İmza sunucusu üzerinden yapılsın"
        Me.optSignServer2.UseVisualStyleBackColor = True
        '
        'grpSignServerAddress2
        '
        Me.grpSignServerAddress2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSignServerAddress2.Controls.Add(Me.txtSignServerPin2)
        Me.grpSignServerAddress2.Controls.Add(Me.txtSignServer2)
        Me.grpSignServerAddress2.Controls.Add(Me.lblSignServerPin2)
        Me.grpSignServerAddress2.Controls.Add(Me.lblSignServer2)
        Me.grpSignServerAddress2.HelpContextID = "None"
        Me.grpSignServerAddress2.Location = New System.Drawing.Point(9, 116)
        Me.grpSignServerAddress2.Name = "grpSignServerAddress2"
        Me.grpSignServerAddress2.Size = New System.Drawing.Size(523, 76)
        Me.grpSignServerAddress2.TabIndex = 52
        Me.grpSignServerAddress2.Text = "e-İmza sunucu bilgileri"
        '
        'txtSignServerPin2
        '
        Me.txtSignServerPin2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSignServerPin2.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtSignServerPin2.Location = New System.Drawing.Point(146, 42)
        Me.txtSignServerPin2.MaxLength = 50
        Me.txtSignServerPin2.Name = "txtSignServerPin2"
        Me.txtSignServerPin2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSignServerPin2.Size = New System.Drawing.Size(363, 21)
        Me.txtSignServerPin2.TabIndex = 29
        '
        'txtSignServer2
        '
        Me.txtSignServer2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSignServer2.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtSignServer2.Location = New System.Drawing.Point(146, 19)
        Me.txtSignServer2.MaxLength = 50
        Me.txtSignServer2.Name = "txtSignServer2"
        Me.txtSignServer2.Size = New System.Drawing.Size(363, 21)
        Me.txtSignServer2.TabIndex = 28
        '
        'lblSignServerPin2
        '
        Appearance25.TextHAlignAsString = "Right"
        Appearance25.TextVAlignAsString = "Middle"
        Me.lblSignServerPin2.Appearance = Appearance25
        Me.lblSignServerPin2.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblSignServerPin2.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblSignServerPin2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblSignServerPin2.Location = New System.Drawing.Point(11, 42)
        Me.lblSignServerPin2.Name = "lblSignServerPin2"
        Me.lblSignServerPin2.Padding = New System.Drawing.Size(5, 0)
        Me.lblSignServerPin2.Size = New System.Drawing.Size(133, 21)
        Me.lblSignServerPin2.TabIndex = 31
        Me.lblSignServerPin2.Text = "Akıllı Kart PİN"
        '
        'lblSignServer2
        '
        Appearance26.TextHAlignAsString = "Right"
        Appearance26.TextVAlignAsString = "Middle"
        Me.lblSignServer2.Appearance = Appearance26
        Me.lblSignServer2.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblSignServer2.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblSignServer2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblSignServer2.Location = New System.Drawing.Point(11, 19)
        Me.lblSignServer2.Name = "lblSignServer2"
        Me.lblSignServer2.Padding = New System.Drawing.Size(5, 0)
        Me.lblSignServer2.Size = New System.Drawing.Size(133, 21)
        Me.lblSignServer2.TabIndex = 30
        Me.lblSignServer2.Text = "Sunucu Adresi"
        '
        'lblHint
        '
        Me.lblHint.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance27.TextHAlignAsString = "Left"
        Appearance27.TextVAlignAsString = "Middle"
        Me.lblHint.Appearance = Appearance27
        Me.lblHint.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblHint.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.None
        Me.lblHint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblHint.Location = New System.Drawing.Point(4, 255)
        Me.lblHint.Name = "lblHint"
        Me.lblHint.Padding = New System.Drawing.Size(5, 0)
        Me.lblHint.Size = New System.Drawing.Size(528, 50)
        Me.lblHint.TabIndex = 51
        Me.lblHint.Text = "* Akıllı Kart sürücüsü, Windows klasörü altındaki System32(64 bit sistemlerde Sys" & _
            "WOW64) klasörü içerisinde olmalıdır. Sürücü dosya adı, dosya uzantısı olmadan girilmelidir."
        '
        'cboCardType
        '
        Me.cboCardType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCardType.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.cboCardType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        ValueListItem1.DataValue = CType(0, Short)
        ValueListItem1.DisplayText = "AKIS"
        ValueListItem3.DataValue = CType(1, Short)
        ValueListItem3.DisplayText = "NCIPHER"
        ValueListItem4.DataValue = CType(2, Short)
        ValueListItem4.DisplayText = "SAFENET"
        ValueListItem5.DataValue = CType(3, Short)
        ValueListItem5.DisplayText = "ALADDIN"
        ValueListItem6.DataValue = CType(4, Short)
        ValueListItem6.DisplayText = "CARDOS"
        ValueListItem7.DataValue = CType(5, Short)
        ValueListItem7.DisplayText = "DATAKEY"
        ValueListItem8.DataValue = CType(6, Short)
        ValueListItem8.DisplayText = "GEMPLUS"
        ValueListItem9.DataValue = CType(7, Short)
        ValueListItem9.DisplayText = "KEYCORP"
        ValueListItem10.DataValue = CType(8, Short)
        ValueListItem10.DisplayText = "NETID"
        ValueListItem11.DataValue = CType(9, Short)
        ValueListItem11.DisplayText = "SAFESIGN"
        ValueListItem12.DataValue = CType(10, Short)
        ValueListItem12.DisplayText = "SEFIROT"
        ValueListItem13.DataValue = CType(11, Short)
        ValueListItem13.DisplayText = "TKART"
        ValueListItem2.DataValue = CType(12, Short)
        ValueListItem2.DisplayText = "UTIMACO"
        ValueListItem14.DataValue = CType(13, Short)
        ValueListItem14.DisplayText = "PFX Dosya"
        ValueListItem15.DataValue = CType(100, Short)
        ValueListItem15.DisplayText = "Gelişmiş (Elle Giriş)"
        Me.cboCardType.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem3, ValueListItem4, ValueListItem5, ValueListItem6, ValueListItem7, ValueListItem8, ValueListItem9, ValueListItem10, ValueListItem11, ValueListItem12, ValueListItem13, ValueListItem2, ValueListItem14, ValueListItem15})
        Me.cboCardType.Location = New System.Drawing.Point(155, 14)
        Me.cboCardType.Name = "cboCardType"
        Me.cboCardType.Size = New System.Drawing.Size(377, 21)
        Me.cboCardType.TabIndex = 1
        '
        'txtLibName
        '
        Me.txtLibName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLibName.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtLibName.Location = New System.Drawing.Point(155, 37)
        Me.txtLibName.MaxLength = 300
        Me.txtLibName.Name = "txtLibName"
        Me.txtLibName.Size = New System.Drawing.Size(377, 21)
        Me.txtLibName.TabIndex = 2
        Me.txtLibName.Visible = False
        '
        'lblLibName
        '
        Appearance28.TextHAlignAsString = "Right"
        Appearance28.TextVAlignAsString = "Middle"
        Me.lblLibName.Appearance = Appearance28
        Me.lblLibName.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblLibName.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblLibName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblLibName.Location = New System.Drawing.Point(8, 37)
        Me.lblLibName.Name = "lblLibName"
        Me.lblLibName.Padding = New System.Drawing.Size(5, 0)
        Me.lblLibName.Size = New System.Drawing.Size(145, 21)
        Me.lblLibName.TabIndex = 47
        Me.lblLibName.Text = "Kart Sürücüsünün Adı*"
        Me.lblLibName.Visible = False
        '
        'lblCardType
        '
        Appearance29.TextHAlignAsString = "Right"
        Appearance29.TextVAlignAsString = "Middle"
        Me.lblCardType.Appearance = Appearance29
        Me.lblCardType.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblCardType.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblCardType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblCardType.Location = New System.Drawing.Point(8, 14)
        Me.lblCardType.Name = "lblCardType"
        Me.lblCardType.Padding = New System.Drawing.Size(5, 0)
        Me.lblCardType.Size = New System.Drawing.Size(145, 21)
        Me.lblCardType.TabIndex = 47
        Me.lblCardType.Text = "Akıllı Kart Tipi"
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.btnRefreshCredit)
        Me.UltraTabPageControl1.Controls.Add(Me.txtTimestampCredit)
        Me.UltraTabPageControl1.Controls.Add(Me.txtPwd)
        Me.UltraTabPageControl1.Controls.Add(Me.txtUID)
        Me.UltraTabPageControl1.Controls.Add(Me.txtServer)
        Me.UltraTabPageControl1.Controls.Add(Me.lblTimestampCredit)
        Me.UltraTabPageControl1.Controls.Add(Me.lblPwd)
        Me.UltraTabPageControl1.Controls.Add(Me.lblUID)
        Me.UltraTabPageControl1.Controls.Add(Me.lblServer)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(540, 373)
        '
        'btnRefreshCredit
        '
        Me.btnRefreshCredit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefreshCredit.Location = New System.Drawing.Point(463, 80)
        Me.btnRefreshCredit.Name = "btnRefreshCredit"
        Me.btnRefreshCredit.Size = New System.Drawing.Size(70, 23)
        Me.btnRefreshCredit.TabIndex = 34
        Me.btnRefreshCredit.Text = "Güncelle"
        Me.btnRefreshCredit.UseVisualStyleBackColor = True
        '
        'txtTimestampCredit
        '
        Me.txtTimestampCredit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTimestampCredit.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtTimestampCredit.Location = New System.Drawing.Point(170, 81)
        Me.txtTimestampCredit.MaxLength = 50
        Me.txtTimestampCredit.Name = "txtTimestampCredit"
        Me.txtTimestampCredit.ReadOnly = True
        Me.txtTimestampCredit.Size = New System.Drawing.Size(287, 21)
        Me.txtTimestampCredit.TabIndex = 32
        '
        'txtPwd
        '
        Me.txtPwd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPwd.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtPwd.Location = New System.Drawing.Point(170, 58)
        Me.txtPwd.MaxLength = 50
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.txtPwd.Size = New System.Drawing.Size(363, 21)
        Me.txtPwd.TabIndex = 30
        '
        'txtUID
        '
        Me.txtUID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUID.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtUID.Location = New System.Drawing.Point(170, 35)
        Me.txtUID.MaxLength = 9
        Me.txtUID.Name = "txtUID"
        Me.txtUID.Size = New System.Drawing.Size(363, 21)
        Me.txtUID.TabIndex = 29
        '
        'txtServer
        '
        Me.txtServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtServer.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtServer.Location = New System.Drawing.Point(170, 12)
        Me.txtServer.MaxLength = 50
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(363, 21)
        Me.txtServer.TabIndex = 28
        '
        'lblTimestampCredit
        '
        Appearance30.TextHAlignAsString = "Right"
        Appearance30.TextVAlignAsString = "Middle"
        Me.lblTimestampCredit.Appearance = Appearance30
        Me.lblTimestampCredit.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblTimestampCredit.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblTimestampCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblTimestampCredit.Location = New System.Drawing.Point(11, 81)
        Me.lblTimestampCredit.Name = "lblTimestampCredit"
        Me.lblTimestampCredit.Padding = New System.Drawing.Size(5, 0)
        Me.lblTimestampCredit.Size = New System.Drawing.Size(157, 21)
        Me.lblTimestampCredit.TabIndex = 36
        Me.lblTimestampCredit.Text = "Kullanılabilir Kredi Miktarı"
        '
        'lblPwd
        '
        Appearance31.TextHAlignAsString = "Right"
        Appearance31.TextVAlignAsString = "Middle"
        Me.lblPwd.Appearance = Appearance31
        Me.lblPwd.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblPwd.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblPwd.Location = New System.Drawing.Point(11, 58)
        Me.lblPwd.Name = "lblPwd"
        Me.lblPwd.Padding = New System.Drawing.Size(5, 0)
        Me.lblPwd.Size = New System.Drawing.Size(157, 21)
        Me.lblPwd.TabIndex = 35
        Me.lblPwd.Text = "Şifre"
        '
        'lblUID
        '
        Appearance32.TextHAlignAsString = "Right"
        Appearance32.TextVAlignAsString = "Middle"
        Me.lblUID.Appearance = Appearance32
        Me.lblUID.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblUID.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblUID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblUID.Location = New System.Drawing.Point(11, 35)
        Me.lblUID.Name = "lblUID"
        Me.lblUID.Padding = New System.Drawing.Size(5, 0)
        Me.lblUID.Size = New System.Drawing.Size(157, 21)
        Me.lblUID.TabIndex = 33
        Me.lblUID.Text = "Kullanıcı"
        '
        'lblServer
        '
        Appearance33.TextHAlignAsString = "Right"
        Appearance33.TextVAlignAsString = "Middle"
        Me.lblServer.Appearance = Appearance33
        Me.lblServer.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblServer.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblServer.Location = New System.Drawing.Point(11, 12)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Padding = New System.Drawing.Size(5, 0)
        Me.lblServer.Size = New System.Drawing.Size(157, 21)
        Me.lblServer.TabIndex = 31
        Me.lblServer.Text = "Sunucu Adresi"
        '
        'tpProxy
        '
        Me.tpProxy.Controls.Add(Me.lblProxyAddress)
        Me.tpProxy.Controls.Add(Me.txtProxyPass)
        Me.tpProxy.Controls.Add(Me.lblProxyUser)
        Me.tpProxy.Controls.Add(Me.txtProxyAddress)
        Me.tpProxy.Controls.Add(Me.txtProxyPort)
        Me.tpProxy.Controls.Add(Me.lblProxyPass)
        Me.tpProxy.Controls.Add(Me.lblProxyPort)
        Me.tpProxy.Controls.Add(Me.txtProxyUser)
        Me.tpProxy.Location = New System.Drawing.Point(-10000, -10000)
        Me.tpProxy.Name = "tpProxy"
        Me.tpProxy.Size = New System.Drawing.Size(540, 373)
        '
        'lblProxyAddress
        '
        Appearance34.TextHAlignAsString = "Right"
        Appearance34.TextVAlignAsString = "Middle"
        Me.lblProxyAddress.Appearance = Appearance34
        Me.lblProxyAddress.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblProxyAddress.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblProxyAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblProxyAddress.Location = New System.Drawing.Point(15, 15)
        Me.lblProxyAddress.Name = "lblProxyAddress"
        Me.lblProxyAddress.Padding = New System.Drawing.Size(5, 0)
        Me.lblProxyAddress.Size = New System.Drawing.Size(133, 21)
        Me.lblProxyAddress.TabIndex = 19
        Me.lblProxyAddress.Text = "Sunucu Adresi"
        '
        'txtProxyPass
        '
        Me.txtProxyPass.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProxyPass.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtProxyPass.Location = New System.Drawing.Point(152, 86)
        Me.txtProxyPass.MaxLength = 50
        Me.txtProxyPass.Name = "txtProxyPass"
        Me.txtProxyPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.txtProxyPass.Size = New System.Drawing.Size(379, 21)
        Me.txtProxyPass.TabIndex = 18
        '
        'lblProxyUser
        '
        Appearance35.TextHAlignAsString = "Right"
        Appearance35.TextVAlignAsString = "Middle"
        Me.lblProxyUser.Appearance = Appearance35
        Me.lblProxyUser.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblProxyUser.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblProxyUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblProxyUser.Location = New System.Drawing.Point(15, 63)
        Me.lblProxyUser.Name = "lblProxyUser"
        Me.lblProxyUser.Padding = New System.Drawing.Size(5, 0)
        Me.lblProxyUser.Size = New System.Drawing.Size(133, 21)
        Me.lblProxyUser.TabIndex = 21
        Me.lblProxyUser.Text = "Kullanıcı Adı"
        '
        'txtProxyAddress
        '
        Me.txtProxyAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProxyAddress.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtProxyAddress.Location = New System.Drawing.Point(152, 15)
        Me.txtProxyAddress.MaxLength = 50
        Me.txtProxyAddress.Name = "txtProxyAddress"
        Me.txtProxyAddress.Size = New System.Drawing.Size(379, 21)
        Me.txtProxyAddress.TabIndex = 15
        '
        'txtProxyPort
        '
        Me.txtProxyPort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProxyPort.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtProxyPort.Location = New System.Drawing.Point(152, 39)
        Me.txtProxyPort.MaxLength = 50
        Me.txtProxyPort.Name = "txtProxyPort"
        Me.txtProxyPort.Size = New System.Drawing.Size(379, 21)
        Me.txtProxyPort.TabIndex = 16
        '
        'lblProxyPass
        '
        Appearance36.TextHAlignAsString = "Right"
        Appearance36.TextVAlignAsString = "Middle"
        Me.lblProxyPass.Appearance = Appearance36
        Me.lblProxyPass.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblProxyPass.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblProxyPass.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblProxyPass.Location = New System.Drawing.Point(15, 86)
        Me.lblProxyPass.Name = "lblProxyPass"
        Me.lblProxyPass.Padding = New System.Drawing.Size(5, 0)
        Me.lblProxyPass.Size = New System.Drawing.Size(133, 21)
        Me.lblProxyPass.TabIndex = 22
        Me.lblProxyPass.Text = "Şifre"
        '
        'lblProxyPort
        '
        Appearance37.TextHAlignAsString = "Right"
        Appearance37.TextVAlignAsString = "Middle"
        Me.lblProxyPort.Appearance = Appearance37
        Me.lblProxyPort.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblProxyPort.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblProxyPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblProxyPort.Location = New System.Drawing.Point(15, 39)
        Me.lblProxyPort.Name = "lblProxyPort"
        Me.lblProxyPort.Padding = New System.Drawing.Size(5, 0)
        Me.lblProxyPort.Size = New System.Drawing.Size(133, 21)
        Me.lblProxyPort.TabIndex = 20
        Me.lblProxyPort.Text = "Port"
        '
        'txtProxyUser
        '
        Me.txtProxyUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProxyUser.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtProxyUser.Location = New System.Drawing.Point(152, 63)
        Me.txtProxyUser.MaxLength = 50
        Me.txtProxyUser.Name = "txtProxyUser"
        Me.txtProxyUser.Size = New System.Drawing.Size(379, 21)
        Me.txtProxyUser.TabIndex = 17
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.btnActiveDirectory_UserMapping)
        Me.UltraTabPageControl4.Controls.Add(Me.chkClearWorkFlowStatus)
        Me.UltraTabPageControl4.Controls.Add(Me.chkResetGridLayout)
        Me.UltraTabPageControl4.Controls.Add(Me.chkSematronKebir)
        Me.UltraTabPageControl4.Controls.Add(Me.chkUseActiveDirectoryAuthentication)
        Me.UltraTabPageControl4.Controls.Add(Me.chkSematronYevmiye)
        Me.UltraTabPageControl4.Controls.Add(Me.chkEraseFilesAfterArchive)
        Me.UltraTabPageControl4.Controls.Add(Me.chkTruncateMHI)
        Me.UltraTabPageControl4.Controls.Add(Me.chkTruncateJournalEntries)
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(540, 373)
        '
        'btnActiveDirectory_UserMapping
        '
        Me.btnActiveDirectory_UserMapping.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnActiveDirectory_UserMapping.Location = New System.Drawing.Point(294, 286)
        Me.btnActiveDirectory_UserMapping.Name = "btnActiveDirectory_UserMapping"
        Me.btnActiveDirectory_UserMapping.Size = New System.Drawing.Size(199, 23)
        Me.btnActiveDirectory_UserMapping.TabIndex = 24
        Me.btnActiveDirectory_UserMapping.Text = "ActiveDirectory Kullanıcı Eşleştirme"
        Me.btnActiveDirectory_UserMapping.UseVisualStyleBackColor = True
        Me.btnActiveDirectory_UserMapping.Visible = False
        '
        'chkClearWorkFlowStatus
        '
        Me.chkClearWorkFlowStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkClearWorkFlowStatus.BackColor = System.Drawing.Color.Transparent
        Me.chkClearWorkFlowStatus.BackColorInternal = System.Drawing.Color.Transparent
        PropertyStorage8.DataField = ""
        PropertyStorage8.IsHashed = False
        PropertyStorage8.IsPrimary = False
        PropertyStorage8.Path = ""
        PropertyStorage8.SELECT = ""
        Me.chkClearWorkFlowStatus.CustomProperties = PropertyStorage8
        Me.chkClearWorkFlowStatus.HelpContextID = Nothing
        Me.chkClearWorkFlowStatus.IDValue = Nothing
        Me.chkClearWorkFlowStatus.Location = New System.Drawing.Point(11, 117)
        Me.chkClearWorkFlowStatus.MyInducedDesignMode = False
        Me.chkClearWorkFlowStatus.Name = "chkClearWorkFlowStatus"
        Me.chkClearWorkFlowStatus.Navigator = Nothing
        Me.chkClearWorkFlowStatus.Size = New System.Drawing.Size(521, 21)
        Me.chkClearWorkFlowStatus.TabIndex = 20
        Me.chkClearWorkFlowStatus.Text = "e-Defter Oluşturma Paneli'nde durum bilgisi sıfırlansın."
        '
        'chkResetGridLayout
        '
        Me.chkResetGridLayout.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkResetGridLayout.BackColor = System.Drawing.Color.Transparent
        Me.chkResetGridLayout.BackColorInternal = System.Drawing.Color.Transparent
        PropertyStorage9.DataField = ""
        PropertyStorage9.IsHashed = False
        PropertyStorage9.IsPrimary = False
        PropertyStorage9.Path = ""
        PropertyStorage9.SELECT = ""
        Me.chkResetGridLayout.CustomProperties = PropertyStorage9
        Me.chkResetGridLayout.HelpContextID = Nothing
        Me.chkResetGridLayout.IDValue = Nothing
        Me.chkResetGridLayout.Location = New System.Drawing.Point(11, 90)
        Me.chkResetGridLayout.MyInducedDesignMode = False
        Me.chkResetGridLayout.Name = "chkResetGridLayout"
        Me.chkResetGridLayout.Navigator = Nothing
        Me.chkResetGridLayout.Size = New System.Drawing.Size(521, 21)
        Me.chkResetGridLayout.TabIndex = 19
        Me.chkResetGridLayout.Text = "Liste ekranlarında fabrika ayarlarına dönülsün"
        '
        'chkSematronKebir
        '
        Me.chkSematronKebir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSematronKebir.BackColor = System.Drawing.Color.Transparent
        Me.chkSematronKebir.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkSematronKebir.Location = New System.Drawing.Point(11, 262)
        Me.chkSematronKebir.Name = "chkSematronKebir"
        Me.chkSematronKebir.Size = New System.Drawing.Size(521, 20)
        Me.chkSematronKebir.TabIndex = 22
        Me.chkSematronKebir.Text = "Kebir defterleri için Şema ve Şematron kontrolü yapılsın"
        Me.chkSematronKebir.Visible = False
        '
        'chkUseActiveDirectoryAuthentication
        '
        Me.chkUseActiveDirectoryAuthentication.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkUseActiveDirectoryAuthentication.BackColor = System.Drawing.Color.Transparent
        Me.chkUseActiveDirectoryAuthentication.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkUseActiveDirectoryAuthentication.Enabled = False
        Me.chkUseActiveDirectoryAuthentication.Location = New System.Drawing.Point(11, 288)
        Me.chkUseActiveDirectoryAuthentication.Name = "chkUseActiveDirectoryAuthentication"
        Me.chkUseActiveDirectoryAuthentication.Size = New System.Drawing.Size(277, 20)
        Me.chkUseActiveDirectoryAuthentication.TabIndex = 23
        Me.chkUseActiveDirectoryAuthentication.Text = "ActiveDirectory Kullanıcı Doğrulaması Kullanılsın"
        Me.chkUseActiveDirectoryAuthentication.Visible = False
        '
        'chkSematronYevmiye
        '
        Me.chkSematronYevmiye.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSematronYevmiye.BackColor = System.Drawing.Color.Transparent
        Me.chkSematronYevmiye.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkSematronYevmiye.Location = New System.Drawing.Point(11, 236)
        Me.chkSematronYevmiye.Name = "chkSematronYevmiye"
        Me.chkSematronYevmiye.Size = New System.Drawing.Size(521, 20)
        Me.chkSematronYevmiye.TabIndex = 21
        Me.chkSematronYevmiye.Text = "Yevmiye defterleri için Şema ve Şematron kontrolü yapılsın"
        Me.chkSematronYevmiye.Visible = False
        '
        'chkEraseFilesAfterArchive
        '
        Me.chkEraseFilesAfterArchive.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEraseFilesAfterArchive.BackColor = System.Drawing.Color.Transparent
        Me.chkEraseFilesAfterArchive.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkEraseFilesAfterArchive.Location = New System.Drawing.Point(11, 12)
        Me.chkEraseFilesAfterArchive.Name = "chkEraseFilesAfterArchive"
        Me.chkEraseFilesAfterArchive.Size = New System.Drawing.Size(521, 20)
        Me.chkEraseFilesAfterArchive.TabIndex = 2
        Me.chkEraseFilesAfterArchive.Text = "Arşivleme işleminde defter ve berat dosyaları sıkıştırılarak saklansın"
        '
        'chkTruncateMHI
        '
        Me.chkTruncateMHI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkTruncateMHI.BackColor = System.Drawing.Color.Transparent
        Me.chkTruncateMHI.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkTruncateMHI.Location = New System.Drawing.Point(11, 64)
        Me.chkTruncateMHI.Name = "chkTruncateMHI"
        Me.chkTruncateMHI.Size = New System.Drawing.Size(521, 20)
        Me.chkTruncateMHI.TabIndex = 4
        Me.chkTruncateMHI.Text = "Mevcut ay arşivlendikten sonra yevmiye tablosu silinsin."
        '
        'chkTruncateJournalEntries
        '
        Me.chkTruncateJournalEntries.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkTruncateJournalEntries.BackColor = System.Drawing.Color.Transparent
        Me.chkTruncateJournalEntries.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkTruncateJournalEntries.Location = New System.Drawing.Point(11, 38)
        Me.chkTruncateJournalEntries.Name = "chkTruncateJournalEntries"
        Me.chkTruncateJournalEntries.Size = New System.Drawing.Size(521, 20)
        Me.chkTruncateJournalEntries.TabIndex = 3
        Me.chkTruncateJournalEntries.Text = "Kaynak tabloları doğrulama sonrası silinsin."
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.lblShowPassword)
        Me.UltraTabPageControl2.Controls.Add(Me.txtCloudCorporateCode)
        Me.UltraTabPageControl2.Controls.Add(Me.lblCloudCorporateCode)
        Me.UltraTabPageControl2.Controls.Add(Me.pnlCloudUsageStats)
        Me.UltraTabPageControl2.Controls.Add(Me.lblCloudType)
        Me.UltraTabPageControl2.Controls.Add(Me.cboCloudType)
        Me.UltraTabPageControl2.Controls.Add(Me.btnCloudTest)
        Me.UltraTabPageControl2.Controls.Add(Me.txtCloudPadw)
        Me.UltraTabPageControl2.Controls.Add(Me.txtCloudUserName)
        Me.UltraTabPageControl2.Controls.Add(Me.lblCloudPadw)
        Me.UltraTabPageControl2.Controls.Add(Me.lblCloudUserName)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(540, 373)
        '
        'txtCloudCorporateCode
        '
        Me.txtCloudCorporateCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCloudCorporateCode.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtCloudCorporateCode.Location = New System.Drawing.Point(172, 42)
        Me.txtCloudCorporateCode.MaxLength = 50
        Me.txtCloudCorporateCode.Name = "txtCloudCorporateCode"
        Me.txtCloudCorporateCode.Size = New System.Drawing.Size(345, 21)
        Me.txtCloudCorporateCode.TabIndex = 1
        '
        'lblCloudCorporateCode
        '
        Appearance38.TextHAlignAsString = "Right"
        Appearance38.TextVAlignAsString = "Middle"
        Me.lblCloudCorporateCode.Appearance = Appearance38
        Me.lblCloudCorporateCode.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblCloudCorporateCode.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblCloudCorporateCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblCloudCorporateCode.Location = New System.Drawing.Point(13, 42)
        Me.lblCloudCorporateCode.Name = "lblCloudCorporateCode"
        Me.lblCloudCorporateCode.Padding = New System.Drawing.Size(5, 0)
        Me.lblCloudCorporateCode.Size = New System.Drawing.Size(157, 18)
        Me.lblCloudCorporateCode.TabIndex = 7
        Me.lblCloudCorporateCode.Text = "Firma Kodu"
        '
        'pnlCloudUsageStats
        '
        Me.pnlCloudUsageStats.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCloudUsageStats.Location = New System.Drawing.Point(172, 110)
        Me.pnlCloudUsageStats.Name = "pnlCloudUsageStats"
        Me.pnlCloudUsageStats.Size = New System.Drawing.Size(255, 23)
        Me.pnlCloudUsageStats.TabIndex = 5
        Me.pnlCloudUsageStats.Visible = False
        '
        'lblCloudType
        '
        Appearance39.TextHAlignAsString = "Right"
        Appearance39.TextVAlignAsString = "Middle"
        Me.lblCloudType.Appearance = Appearance39
        Me.lblCloudType.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblCloudType.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblCloudType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblCloudType.Location = New System.Drawing.Point(13, 19)
        Me.lblCloudType.Name = "lblCloudType"
        Me.lblCloudType.Padding = New System.Drawing.Size(5, 0)
        Me.lblCloudType.Size = New System.Drawing.Size(157, 18)
        Me.lblCloudType.TabIndex = 6
        Me.lblCloudType.Text = "Yedekleme Servis Sağlayıcı"
        '
        'cboCloudType
        '
        Me.cboCloudType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCloudType.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.cboCloudType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboCloudType.Location = New System.Drawing.Point(172, 19)
        Me.cboCloudType.Name = "cboCloudType"
        Me.cboCloudType.Size = New System.Drawing.Size(345, 21)
        Me.cboCloudType.TabIndex = 0
        '
        'btnCloudTest
        '
        Me.btnCloudTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCloudTest.Location = New System.Drawing.Point(432, 110)
        Me.btnCloudTest.Name = "btnCloudTest"
        Me.btnCloudTest.Size = New System.Drawing.Size(85, 23)
        Me.btnCloudTest.TabIndex = 4
        Me.btnCloudTest.Text = "Test Et"
        Me.btnCloudTest.UseVisualStyleBackColor = True
        '
        'txtCloudPadw
        '
        Me.txtCloudPadw.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCloudPadw.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtCloudPadw.Location = New System.Drawing.Point(172, 88)
        Me.txtCloudPadw.MaxLength = 50
        Me.txtCloudPadw.Name = "txtCloudPadw"
        Me.txtCloudPadw.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.txtCloudPadw.Size = New System.Drawing.Size(255, 21)
        Me.txtCloudPadw.TabIndex = 3
        '
        'txtCloudUserName
        '
        Me.txtCloudUserName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCloudUserName.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtCloudUserName.Location = New System.Drawing.Point(172, 65)
        Me.txtCloudUserName.MaxLength = 50
        Me.txtCloudUserName.Name = "txtCloudUserName"
        Me.txtCloudUserName.Size = New System.Drawing.Size(345, 21)
        Me.txtCloudUserName.TabIndex = 2
        '
        'lblCloudPadw
        '
        Appearance40.TextHAlignAsString = "Right"
        Appearance40.TextVAlignAsString = "Middle"
        Me.lblCloudPadw.Appearance = Appearance40
        Me.lblCloudPadw.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblCloudPadw.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblCloudPadw.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblCloudPadw.Location = New System.Drawing.Point(13, 88)
        Me.lblCloudPadw.Name = "lblCloudPadw"
        Me.lblCloudPadw.Padding = New System.Drawing.Size(5, 0)
        Me.lblCloudPadw.Size = New System.Drawing.Size(157, 18)
        Me.lblCloudPadw.TabIndex = 9
        Me.lblCloudPadw.Text = "Şifre"
        '
        'lblCloudUserName
        '
        Appearance41.TextHAlignAsString = "Right"
        Appearance41.TextVAlignAsString = "Middle"
        Me.lblCloudUserName.Appearance = Appearance41
        Me.lblCloudUserName.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblCloudUserName.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblCloudUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblCloudUserName.Location = New System.Drawing.Point(13, 65)
        Me.lblCloudUserName.Name = "lblCloudUserName"
        Me.lblCloudUserName.Padding = New System.Drawing.Size(5, 0)
        Me.lblCloudUserName.Size = New System.Drawing.Size(157, 18)
        Me.lblCloudUserName.TabIndex = 8
        Me.lblCloudUserName.Text = "Kullanıcı"
        '
        'ilPath
        '
        Me.ilPath.ImageStream = CType(resources.GetObject("ilPath.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilPath.TransparentColor = System.Drawing.Color.Transparent
        Me.ilPath.Images.SetKeyName(0, "NetWork")
        Me.ilPath.Images.SetKeyName(1, "HardDrive")
        Me.ilPath.Images.SetKeyName(2, "Folder")
        Me.ilPath.Images.SetKeyName(3, "NetworkFolder")
        Me.ilPath.Images.SetKeyName(4, "RedFolder")
        '
        'toolCancel
        '
        Me.toolCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolCancel.Image = CType(resources.GetObject("toolCancel.Image"), System.Drawing.Image)
        Me.toolCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolCancel.Name = "toolCancel"
        Me.toolCancel.Size = New System.Drawing.Size(28, 28)
        Me.toolCancel.Text = "Vazgeç"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'toolOk
        '
        Me.toolOk.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolOk.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolOk.Image = CType(resources.GetObject("toolOk.Image"), System.Drawing.Image)
        Me.toolOk.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolOk.Name = "toolOk"
        Me.toolOk.Size = New System.Drawing.Size(28, 28)
        Me.toolOk.Text = "Kaydet ve çık"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolCancel, Me.ToolStripSeparator2, Me.toolOk})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.MinimumSize = New System.Drawing.Size(0, 31)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(544, 31)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'miniToolStrip
        '
        Me.miniToolStrip.AutoSize = False
        Me.miniToolStrip.CanOverflow = False
        Me.miniToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.miniToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.miniToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.miniToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.miniToolStrip.Name = "miniToolStrip"
        Me.miniToolStrip.Size = New System.Drawing.Size(450, 31)
        Me.miniToolStrip.TabIndex = 1
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(540, 373)
        '
        'tbDefs
        '
        Me.tbDefs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDefs.Controls.Add(Me.tpProxy)
        Me.tbDefs.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tbDefs.Controls.Add(Me.tpEDefter)
        Me.tbDefs.Controls.Add(Me.UltraTabPageControl1)
        Me.tbDefs.Controls.Add(Me.tpServices)
        Me.tbDefs.Controls.Add(Me.UltraTabPageControl3)
        Me.tbDefs.Controls.Add(Me.UltraTabPageControl4)
        Me.tbDefs.Controls.Add(Me.UltraTabPageControl2)
        Me.tbDefs.Location = New System.Drawing.Point(0, 34)
        Me.tbDefs.Name = "tbDefs"
        Me.tbDefs.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tbDefs.Size = New System.Drawing.Size(544, 399)
        Me.tbDefs.TabIndex = 1
        EDefterTab.Key = "EDefter"
        EDefterTab.TabPage = Me.tpEDefter
        EDefterTab.Tag = "None"
        EDefterTab.Text = "e-Defter"
        ServicesTab.Key = "Services"
        ServicesTab.TabPage = Me.tpServices
        ServicesTab.Tag = "None"
        ServicesTab.Text = "e-Defter Servisleri"
        CardTypeTab.Key = "CardType"
        CardTypeTab.TabPage = Me.UltraTabPageControl3
        CardTypeTab.Tag = "None"
        CardTypeTab.Text = "Akıllı Kart"
        TimeStampTab.Key = "TimeStamp"
        TimeStampTab.TabPage = Me.UltraTabPageControl1
        TimeStampTab.Tag = "None"
        TimeStampTab.Text = "Zaman Damgası"
        ProxyTab.Key = "proxy"
        ProxyTab.TabPage = Me.tpProxy
        ProxyTab.Tag = "None"
        ProxyTab.Text = "Proxy Ayarları"
        AdvancedTab.Key = "Advanced"
        AdvancedTab.TabPage = Me.UltraTabPageControl4
        AdvancedTab.Tag = "None"
        AdvancedTab.Text = "Seçenekler"
        CloudTab.Key = "Cloud"
        CloudTab.TabPage = Me.UltraTabPageControl2
        CloudTab.Tag = "None"
        CloudTab.Text = "Yedekleme"
        Me.tbDefs.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {EDefterTab, ServicesTab, CardTypeTab, TimeStampTab, ProxyTab, AdvancedTab, CloudTab})
        '
        'bgTestCloud
        '
        Me.bgTestCloud.WorkerSupportsCancellation = True
        '
        'tmrUIBehaviour
        '
        Me.tmrUIBehaviour.Interval = 1000
        '
        'errCloud
        '
        Me.errCloud.ContainerControl = Me
        '
        'bgStatCloud
        '
        Me.bgStatCloud.WorkerSupportsCancellation = True
        '
        'lblShowPassword
        '
        Me.lblShowPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblShowPassword.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblShowPassword.Image = My.Resources.Resources.eye
        Me.lblShowPassword.Location = New System.Drawing.Point(433, 87)
        Me.lblShowPassword.Name = "lblShowPassword"
        Me.lblShowPassword.Size = New System.Drawing.Size(34, 22)
        Me.lblShowPassword.TabIndex = 55
        Me.lblShowPassword.Visible = False
        '
        'frmDefinitions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 434)
        Me.Controls.Add(Me.tbDefs)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(550, 396)
        Me.Name = "frmDefinitions"
        Me.Text = "e-Defter Tanımları"
        Me.tpEDefter.ResumeLayout(False)
        Me.tpEDefter.PerformLayout()
        CType(Me.txtEBookArchieveSecondaryFolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEBookArchieve, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpApprovePartial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpApprovePartial.ResumeLayout(False)
        CType(Me.chkEDefterProcessOnService, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpServices.ResumeLayout(False)
        Me.tpServices.PerformLayout()
        CType(Me.txtEDefterServiceAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpSignServerAddress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSignServerAddress.ResumeLayout(False)
        Me.grpSignServerAddress.PerformLayout()
        CType(Me.txtPin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdWebServices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.toolWebServices.ResumeLayout(False)
        Me.toolWebServices.PerformLayout()
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.UltraTabPageControl3.PerformLayout()
        CType(Me.grpSignServerAddress2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSignServerAddress2.ResumeLayout(False)
        Me.grpSignServerAddress2.PerformLayout()
        CType(Me.txtSignServerPin2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSignServer2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCardType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLibName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.UltraTabPageControl1.PerformLayout()
        CType(Me.txtTimestampCredit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPwd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtServer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpProxy.ResumeLayout(False)
        Me.tpProxy.PerformLayout()
        CType(Me.txtProxyPass, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProxyAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProxyPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProxyUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl4.ResumeLayout(False)
        CType(Me.chkClearWorkFlowStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkResetGridLayout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSematronKebir, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkUseActiveDirectoryAuthentication, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSematronYevmiye, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkEraseFilesAfterArchive, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkTruncateMHI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkTruncateJournalEntries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        CType(Me.txtCloudCorporateCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCloudType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCloudPadw, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCloudUserName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.tbDefs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbDefs.ResumeLayout(False)
        CType(Me.errCloud, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
