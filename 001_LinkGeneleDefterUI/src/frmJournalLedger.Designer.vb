Partial Class frmJournalLedger
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton4 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("NonEditablePart")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton6 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F9")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton8 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F10")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton10 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F11")
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton12 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F12")
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PropertyStorage5 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage()
        Dim CommonPropertyStorage1 As Link.Common.Controls.WinEditors.CommonPropertyStorage = New Link.Common.Controls.WinEditors.CommonPropertyStorage()
        Dim ComponentResourceManager2 As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJournalLedger))
        Dim TreePopUpConstraints2 As Link.Common.Controls.TreePopUpConstraintsPropertyStorage = New Link.Common.Controls.TreePopUpConstraintsPropertyStorage()
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("NonEditablePart")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton3 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F9")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton5 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F10")
        Dim Appearance3b As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton7 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F11")
        Dim Appearance3c As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton2 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F12")
        Dim Appearance3d As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PropertyStorage4 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage()
        Dim CommonPropertyStorage3 As Link.Common.Controls.WinEditors.CommonPropertyStorage = New Link.Common.Controls.WinEditors.CommonPropertyStorage()
        Dim TreePopUpConstraints1 As Link.Common.Controls.TreePopUpConstraintsPropertyStorage = New Link.Common.Controls.TreePopUpConstraintsPropertyStorage()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.grdListeJournal = New Link.Common.Controls.LinkGrid()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.grdListeLedger = New Link.Common.Controls.LinkGrid()
        Me.tpTrialBalance = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.grdListeTrialBalance = New Link.Common.Controls.LinkGrid()
        Me.lblTrialBalanceMessage = New System.Windows.Forms.Label()
        Me.UltraGroupBox1 = New Link.Common.Controls.WinContainers.WinGroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkShowInvalidrowsOnly = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.dteBitTar = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.optFilterByLineNumberCounter = New System.Windows.Forms.RadioButton()
        Me.dteBasTar = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.optFilterByDate = New System.Windows.Forms.RadioButton()
        Me.txtLineNumberCounterEnd = New Link.Common.Controls.WinEditors.WinText()
        Me.txtLineNumberCounterStart = New Link.Common.Controls.WinEditors.WinText()
        Me.lblTarih = New Infragistics.Win.Misc.UltraLabel()
        Me.lblMaddeNo = New Infragistics.Win.Misc.UltraLabel()
        Me.tabMain = New Link.Common.Controls.WinContainers.WinTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.toolStripMain = New System.Windows.Forms.ToolStrip()
        Me.toolDropDownDefter = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuToolDefterOnayla = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolDefterKaydet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolDefterKaydetWithTS = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolDefterSil = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolDropDownBerat = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuToolBeratKaydet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolBeratKaydetWithTS = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripDefterRaporBeratiHazirla = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolDefterRaporBeratiKaydet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolDefterRaporBeratiKaydetWithTS = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolBeratGonder = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripDefterRaporBeratiGonder = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolDefterRaporBeratiGonder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolBeratIndir = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolBeratSil = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolDropDownArsivle = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuToolArsivle = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolArsivleWithTS = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolExportToExcel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.toolRefresh = New System.Windows.Forms.ToolStripButton()
        Me.cboDefterDonem = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.bgWorker = New System.ComponentModel.BackgroundWorker()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.grdListeJournal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.grdListeLedger, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpTrialBalance.SuspendLayout()
        CType(Me.grdListeTrialBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.chkShowInvalidrowsOnly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dteBitTar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dteBasTar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLineNumberCounterEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLineNumberCounterStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        Me.toolStripMain.SuspendLayout()
        CType(Me.cboDefterDonem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.grdListeJournal)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(1068, 380)
        '
        'grdListeJournal
        '
        Me.grdListeJournal.CardViewHeader = Nothing
        Me.grdListeJournal.DataViewMode = False
        Me.grdListeJournal.DefaultData = Nothing
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListeJournal.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListeJournal.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.grdListeJournal.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance31.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance31.BackColor2 = System.Drawing.SystemColors.Control
        Appearance31.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance31.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListeJournal.DisplayLayout.GroupByBox.PromptAppearance = Appearance31
        Me.grdListeJournal.DisplayLayout.MaxColScrollRegions = 1
        Me.grdListeJournal.DisplayLayout.MaxRowScrollRegions = 1
        Appearance20.BackColor = System.Drawing.SystemColors.Window
        Appearance20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdListeJournal.DisplayLayout.Override.ActiveCellAppearance = Appearance20
        Appearance27.BackColor = System.Drawing.SystemColors.Highlight
        Appearance27.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdListeJournal.DisplayLayout.Override.ActiveRowAppearance = Appearance27
        Me.grdListeJournal.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdListeJournal.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance30.BackColor = System.Drawing.SystemColors.Window
        Me.grdListeJournal.DisplayLayout.Override.CardAreaAppearance = Appearance30
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Appearance11.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdListeJournal.DisplayLayout.Override.CellAppearance = Appearance11
        Me.grdListeJournal.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdListeJournal.DisplayLayout.Override.CellPadding = 0
        Appearance37.BackColor = System.Drawing.SystemColors.Control
        Appearance37.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance37.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance37.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance37.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListeJournal.DisplayLayout.Override.GroupByRowAppearance = Appearance37
        Appearance14.TextHAlignAsString = "Left"
        Me.grdListeJournal.DisplayLayout.Override.HeaderAppearance = Appearance14
        Me.grdListeJournal.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.BorderColor = System.Drawing.Color.Silver
        Me.grdListeJournal.DisplayLayout.Override.RowAppearance = Appearance19
        Me.grdListeJournal.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance18.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdListeJournal.DisplayLayout.Override.TemplateAddRowAppearance = Appearance18
        Me.grdListeJournal.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.grdListeJournal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdListeJournal.F9EditorControlCollection = Nothing
        Me.grdListeJournal.HelpContextIDGrid = "Liste"
        Me.grdListeJournal.keyLogSearchMode = True
        Me.grdListeJournal.LayoutName = Nothing
        Me.grdListeJournal.Location = New System.Drawing.Point(0, 0)
        Me.grdListeJournal.Name = "grdListeJournal"
        Me.grdListeJournal.Navigator = Nothing
        Me.grdListeJournal.PopupMenuName = ""
        Me.grdListeJournal.RecordChecker = False
        Me.grdListeJournal.SimpleHelp = False
        Me.grdListeJournal.Size = New System.Drawing.Size(1068, 380)
        Me.grdListeJournal.TabIndex = 13
        Me.grdListeJournal.TreePropertyStorage = Nothing
        Me.grdListeJournal.UseFixedHeaders = True
        Me.grdListeJournal.VariableColumnList = Nothing
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.grdListeLedger)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(1068, 380)
        '
        'grdListeLedger
        '
        Me.grdListeLedger.CardViewHeader = Nothing
        Me.grdListeLedger.DataViewMode = False
        Me.grdListeLedger.DefaultData = Nothing
        Appearance1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance1.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListeLedger.DisplayLayout.GroupByBox.Appearance = Appearance1
        Appearance10.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListeLedger.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance10
        Me.grdListeLedger.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance42.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance42.BackColor2 = System.Drawing.SystemColors.Control
        Appearance42.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance42.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListeLedger.DisplayLayout.GroupByBox.PromptAppearance = Appearance42
        Me.grdListeLedger.DisplayLayout.MaxColScrollRegions = 1
        Me.grdListeLedger.DisplayLayout.MaxRowScrollRegions = 1
        Appearance43.BackColor = System.Drawing.SystemColors.Window
        Appearance43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdListeLedger.DisplayLayout.Override.ActiveCellAppearance = Appearance43
        Appearance33.BackColor = System.Drawing.SystemColors.Highlight
        Appearance33.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdListeLedger.DisplayLayout.Override.ActiveRowAppearance = Appearance33
        Me.grdListeLedger.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdListeLedger.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance28.BackColor = System.Drawing.SystemColors.Window
        Me.grdListeLedger.DisplayLayout.Override.CardAreaAppearance = Appearance28
        Appearance44.BorderColor = System.Drawing.Color.Silver
        Appearance44.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdListeLedger.DisplayLayout.Override.CellAppearance = Appearance44
        Me.grdListeLedger.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdListeLedger.DisplayLayout.Override.CellPadding = 0
        Appearance45.BackColor = System.Drawing.SystemColors.Control
        Appearance45.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance45.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance45.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance45.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListeLedger.DisplayLayout.Override.GroupByRowAppearance = Appearance45
        Appearance17.TextHAlignAsString = "Left"
        Me.grdListeLedger.DisplayLayout.Override.HeaderAppearance = Appearance17
        Me.grdListeLedger.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.BorderColor = System.Drawing.Color.Silver
        Me.grdListeLedger.DisplayLayout.Override.RowAppearance = Appearance25
        Me.grdListeLedger.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance46.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdListeLedger.DisplayLayout.Override.TemplateAddRowAppearance = Appearance46
        Me.grdListeLedger.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.grdListeLedger.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdListeLedger.F9EditorControlCollection = Nothing
        Me.grdListeLedger.HelpContextIDGrid = "Liste"
        Me.grdListeLedger.keyLogSearchMode = True
        Me.grdListeLedger.LayoutName = Nothing
        Me.grdListeLedger.Location = New System.Drawing.Point(0, 0)
        Me.grdListeLedger.Name = "grdListeLedger"
        Me.grdListeLedger.Navigator = Nothing
        Me.grdListeLedger.PopupMenuName = ""
        Me.grdListeLedger.RecordChecker = False
        Me.grdListeLedger.SimpleHelp = False
        Me.grdListeLedger.Size = New System.Drawing.Size(1068, 380)
        Me.grdListeLedger.TabIndex = 16
        Me.grdListeLedger.TreePropertyStorage = Nothing
        Me.grdListeLedger.UseFixedHeaders = True
        Me.grdListeLedger.VariableColumnList = Nothing
        '
        'tpTrialBalance
        '
        Me.tpTrialBalance.Controls.Add(Me.grdListeTrialBalance)
        Me.tpTrialBalance.Controls.Add(Me.lblTrialBalanceMessage)
        Me.tpTrialBalance.Location = New System.Drawing.Point(-10000, -10000)
        Me.tpTrialBalance.Name = "tpTrialBalance"
        Me.tpTrialBalance.Size = New System.Drawing.Size(1068, 380)
        '
        'grdListeTrialBalance
        '
        Me.grdListeTrialBalance.CardViewHeader = Nothing
        Me.grdListeTrialBalance.DataViewMode = False
        Me.grdListeTrialBalance.DefaultData = Nothing
        Appearance13.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance13.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance13.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListeTrialBalance.DisplayLayout.GroupByBox.Appearance = Appearance13
        Appearance12.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListeTrialBalance.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance12
        Me.grdListeTrialBalance.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListeTrialBalance.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.grdListeTrialBalance.DisplayLayout.MaxColScrollRegions = 1
        Me.grdListeTrialBalance.DisplayLayout.MaxRowScrollRegions = 1
        Appearance47.BackColor = System.Drawing.SystemColors.Window
        Appearance47.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdListeTrialBalance.DisplayLayout.Override.ActiveCellAppearance = Appearance47
        Appearance32.BackColor = System.Drawing.SystemColors.Highlight
        Appearance32.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdListeTrialBalance.DisplayLayout.Override.ActiveRowAppearance = Appearance32
        Me.grdListeTrialBalance.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdListeTrialBalance.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Me.grdListeTrialBalance.DisplayLayout.Override.CardAreaAppearance = Appearance29
        Appearance48.BorderColor = System.Drawing.Color.Silver
        Appearance48.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdListeTrialBalance.DisplayLayout.Override.CellAppearance = Appearance48
        Me.grdListeTrialBalance.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdListeTrialBalance.DisplayLayout.Override.CellPadding = 0
        Appearance49.BackColor = System.Drawing.SystemColors.Control
        Appearance49.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance49.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance49.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance49.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListeTrialBalance.DisplayLayout.Override.GroupByRowAppearance = Appearance49
        Appearance15.TextHAlignAsString = "Left"
        Me.grdListeTrialBalance.DisplayLayout.Override.HeaderAppearance = Appearance15
        Me.grdListeTrialBalance.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.grdListeTrialBalance.DisplayLayout.Override.RowAppearance = Appearance23
        Me.grdListeTrialBalance.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdListeTrialBalance.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.grdListeTrialBalance.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.grdListeTrialBalance.DisplayLayout.ViewStyleBand = CType(1, Infragistics.Win.UltraWinGrid.ViewStyleBand)
        Me.grdListeTrialBalance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdListeTrialBalance.F9EditorControlCollection = Nothing
        Me.grdListeTrialBalance.HelpContextIDGrid = "Liste"
        Me.grdListeTrialBalance.keyLogSearchMode = True
        Me.grdListeTrialBalance.LayoutName = Nothing
        Me.grdListeTrialBalance.Location = New System.Drawing.Point(0, 0)
        Me.grdListeTrialBalance.Name = "grdListeTrialBalance"
        Me.grdListeTrialBalance.Navigator = Nothing
        Me.grdListeTrialBalance.PopupMenuName = ""
        Me.grdListeTrialBalance.RecordChecker = False
        Me.grdListeTrialBalance.SimpleHelp = False
        Me.grdListeTrialBalance.Size = New System.Drawing.Size(1068, 380)
        Me.grdListeTrialBalance.TabIndex = 16
        Me.grdListeTrialBalance.TreePropertyStorage = Nothing
        Me.grdListeTrialBalance.UseFixedHeaders = True
        Me.grdListeTrialBalance.VariableColumnList = Nothing
        '
        'lblTrialBalanceMessage
        '
        Me.lblTrialBalanceMessage.BackColor = System.Drawing.SystemColors.Control
        Me.lblTrialBalanceMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTrialBalanceMessage.Location = New System.Drawing.Point(0, 0)
        Me.lblTrialBalanceMessage.Name = "lblTrialBalanceMessage"
        Me.lblTrialBalanceMessage.Size = New System.Drawing.Size(1068, 380)
        Me.lblTrialBalanceMessage.TabIndex = 225
        Me.lblTrialBalanceMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTrialBalanceMessage.Visible = False
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.Panel1)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.HelpContextID = "None"
        Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 39)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(1082, 502)
        Me.UltraGroupBox1.TabIndex = 3
        Me.UltraGroupBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1078, 498)
        Me.Panel1.TabIndex = 126
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.tabMain, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1078, 498)
        Me.TableLayoutPanel1.TabIndex = 129
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkShowInvalidrowsOnly)
        Me.Panel2.Controls.Add(Me.dteBitTar)
        Me.Panel2.Controls.Add(Me.optFilterByLineNumberCounter)
        Me.Panel2.Controls.Add(Me.dteBasTar)
        Me.Panel2.Controls.Add(Me.optFilterByDate)
        Me.Panel2.Controls.Add(Me.txtLineNumberCounterEnd)
        Me.Panel2.Controls.Add(Me.txtLineNumberCounterStart)
        Me.Panel2.Controls.Add(Me.lblTarih)
        Me.Panel2.Controls.Add(Me.lblMaddeNo)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1072, 80)
        Me.Panel2.TabIndex = 15
        '
        'chkShowInvalidrowsOnly
        '
        Me.chkShowInvalidrowsOnly.BackColor = System.Drawing.Color.Transparent
        Me.chkShowInvalidrowsOnly.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkShowInvalidrowsOnly.Location = New System.Drawing.Point(698, 38)
        Me.chkShowInvalidrowsOnly.Name = "chkShowInvalidrowsOnly"
        Me.chkShowInvalidrowsOnly.Size = New System.Drawing.Size(191, 20)
        Me.chkShowInvalidrowsOnly.TabIndex = 218
        Me.chkShowInvalidrowsOnly.Text = "Sadece hatalı kayıtlar listelensin"
        Me.chkShowInvalidrowsOnly.Visible = False
        '
        'dteBitTar
        '
        Me.dteBitTar.DateTime = New Date(2012, 1, 4, 0, 0, 0, 0)
        Me.dteBitTar.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Standard
        Me.dteBitTar.Location = New System.Drawing.Point(341, 11)
        Me.dteBitTar.Name = "dteBitTar"
        Me.dteBitTar.Size = New System.Drawing.Size(153, 21)
        Me.dteBitTar.TabIndex = 2
        Me.dteBitTar.Value = New Date(2012, 1, 4, 0, 0, 0, 0)
        '
        'optFilterByLineNumberCounter
        '
        Me.optFilterByLineNumberCounter.AutoSize = True
        Me.optFilterByLineNumberCounter.Location = New System.Drawing.Point(514, 39)
        Me.optFilterByLineNumberCounter.Name = "optFilterByLineNumberCounter"
        Me.optFilterByLineNumberCounter.Size = New System.Drawing.Size(178, 17)
        Me.optFilterByLineNumberCounter.TabIndex = 38
        Me.optFilterByLineNumberCounter.TabStop = True
        Me.optFilterByLineNumberCounter.Text = "Madde No aralığına göre sorgula"
        Me.optFilterByLineNumberCounter.UseVisualStyleBackColor = True
        '
        'dteBasTar
        '
        Me.dteBasTar.DateTime = New Date(2012, 1, 4, 0, 0, 0, 0)
        Me.dteBasTar.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Standard
        Me.dteBasTar.Location = New System.Drawing.Point(186, 11)
        Me.dteBasTar.Name = "dteBasTar"
        Me.dteBasTar.Size = New System.Drawing.Size(153, 21)
        Me.dteBasTar.TabIndex = 1
        Me.dteBasTar.Value = New Date(2012, 1, 4, 0, 0, 0, 0)
        '
        'optFilterByDate
        '
        Me.optFilterByDate.AutoSize = True
        Me.optFilterByDate.Checked = True
        Me.optFilterByDate.Location = New System.Drawing.Point(514, 15)
        Me.optFilterByDate.Name = "optFilterByDate"
        Me.optFilterByDate.Size = New System.Drawing.Size(152, 17)
        Me.optFilterByDate.TabIndex = 38
        Me.optFilterByDate.TabStop = True
        Me.optFilterByDate.Text = "Tarih aralığına göre sorgula"
        Me.optFilterByDate.UseVisualStyleBackColor = True
        '
        'txtLineNumberCounterEnd
        '
        Me.txtLineNumberCounterEnd.AutoComplete = True
        Me.txtLineNumberCounterEnd.AutoSize = False
        Appearance9.BackColor = System.Drawing.Color.Transparent
        Appearance9.BorderAlpha = Infragistics.Win.Alpha.Transparent
        Appearance9.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        EditorButton4.Appearance = Appearance9
        EditorButton4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsSeven
        EditorButton4.Key = "NonEditablePart"
        EditorButton4.Visible = False
        EditorButton4.Width = 200
        Appearance8.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance8.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton6.Appearance = Appearance8
        EditorButton6.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3D
        EditorButton6.Key = "F9"
        EditorButton6.Visible = False
        EditorButton6.Width = 14
        Appearance7.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance7.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton8.Appearance = Appearance7
        EditorButton8.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3D
        EditorButton8.Key = "F10"
        EditorButton8.Visible = False
        EditorButton8.Width = 14
        Appearance50.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance50.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton10.Appearance = Appearance50
        EditorButton10.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3D
        EditorButton10.Key = "F11"
        EditorButton10.Visible = False
        EditorButton10.Width = 14
        Appearance51.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance51.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton12.Appearance = Appearance51
        EditorButton12.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3D
        EditorButton12.Key = "F12"
        EditorButton12.Visible = False
        EditorButton12.Width = 14
        Me.txtLineNumberCounterEnd.ButtonsRight.Add(EditorButton4)
        Me.txtLineNumberCounterEnd.ButtonsRight.Add(EditorButton6)
        Me.txtLineNumberCounterEnd.ButtonsRight.Add(EditorButton8)
        Me.txtLineNumberCounterEnd.ButtonsRight.Add(EditorButton10)
        Me.txtLineNumberCounterEnd.ButtonsRight.Add(EditorButton12)
        Me.txtLineNumberCounterEnd.CanAddRemoveColumn = True
        Me.txtLineNumberCounterEnd.Cell = Nothing
        Me.txtLineNumberCounterEnd.CursorContentStyle = Link.Common.Controls.WinEditors.WinText.DropDownCursorContentStyle.Standard
        PropertyStorage5.DataField = ""
        PropertyStorage5.IsHashed = False
        PropertyStorage5.IsPrimary = False
        PropertyStorage5.Path = ""
        PropertyStorage5.SELECT = ""
        Me.txtLineNumberCounterEnd.CustomProperties = PropertyStorage5
        Me.txtLineNumberCounterEnd.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Standard
        Me.txtLineNumberCounterEnd.DragEventDataFormats = Link.Common.Controls.DragDropHandlers.DragEventDataFormats.Text
        Me.txtLineNumberCounterEnd.DropDownCursor = Nothing
        Me.txtLineNumberCounterEnd.DropDownCursorWidthIsInSyncWithModal = False
        Me.txtLineNumberCounterEnd.DynamicFilter = Nothing
        Me.txtLineNumberCounterEnd.ExcelTransferEnabled = True
        Me.txtLineNumberCounterEnd.F9RelatedF10Filter = Nothing
        Me.txtLineNumberCounterEnd.FitTextIntoColumn = False
        CommonPropertyStorage1.CanChangeColumnCollection = True
        CommonPropertyStorage1.ChildControlID = ""
        CommonPropertyStorage1.CodeField = ""
        CommonPropertyStorage1.ContextID = ""
        CommonPropertyStorage1.DisplayField = ""
        CommonPropertyStorage1.F10Caption = ""
        CommonPropertyStorage1.F9Caption = ""
        CommonPropertyStorage1.FilterList = Nothing
        CommonPropertyStorage1.HelpContextID = "None"
        CommonPropertyStorage1.IsF9EditorButtonVisible = True
        CommonPropertyStorage1.Level = -1
        CommonPropertyStorage1.m_f10 = Nothing
        CommonPropertyStorage1.NonEditablePartText = ""
        CommonPropertyStorage1.NonEditablePartWidth = 0
        CommonPropertyStorage1.ParentControlID = ""
        CommonPropertyStorage1.ParentIDColumnName = ""
        CommonPropertyStorage1.PopUpType = Link.Common.Controls.WinEditors.CommonPropertyStorage.enumPopUpType.None
        CommonPropertyStorage1.RowsPerPage = 21
        CommonPropertyStorage1.selectedPopUp = ""
        CommonPropertyStorage1.Table = ""
        CommonPropertyStorage1.TreeViewLeafFilter = ""
        CommonPropertyStorage1.TreeViewRootFilter = ""
        Me.txtLineNumberCounterEnd.GeneralProperties = CommonPropertyStorage1
        Me.txtLineNumberCounterEnd.IDValue = ComponentResourceManager2.GetObject("txtLineNumberCounterEnd.IDValue")
        Me.txtLineNumberCounterEnd.IDValue2 = Nothing
        Me.txtLineNumberCounterEnd.IDValueLock = False
        Me.txtLineNumberCounterEnd.InputPreValidation = True
        Me.txtLineNumberCounterEnd.Location = New System.Drawing.Point(341, 35)
        Me.txtLineNumberCounterEnd.MyInducedDesignMode = False
        Me.txtLineNumberCounterEnd.Name = "txtLineNumberCounterEnd"
        Me.txtLineNumberCounterEnd.Navigator = Nothing
        Me.txtLineNumberCounterEnd.ParentForm = Nothing
        Me.txtLineNumberCounterEnd.Row = Nothing
        Me.txtLineNumberCounterEnd.SearchControlsEnabled = True
        Me.txtLineNumberCounterEnd.selectedPopUp = Nothing
        Me.txtLineNumberCounterEnd.Size = New System.Drawing.Size(153, 21)
        Me.txtLineNumberCounterEnd.SQL = Nothing
        Me.txtLineNumberCounterEnd.TabIndex = 6
        Me.txtLineNumberCounterEnd.TargetColumn = Nothing
        Me.txtLineNumberCounterEnd.TreeForm = False
        TreePopUpConstraints2.PopupConstraint = Link.Common.Controls.TreePopUpConstraintsPropertyStorage.EnumTreePopUpConstraint.None
        Me.txtLineNumberCounterEnd.TreePopUpConstraints = TreePopUpConstraints2
        Me.txtLineNumberCounterEnd.VirtualMode = True
        '
        'txtLineNumberCounterStart
        '
        Me.txtLineNumberCounterStart.AutoComplete = True
        Me.txtLineNumberCounterStart.AutoSize = False
        Appearance5.BackColor = System.Drawing.Color.Transparent
        Appearance5.BorderAlpha = Infragistics.Win.Alpha.Transparent
        Appearance5.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        EditorButton1.Appearance = Appearance5
        EditorButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsSeven
        EditorButton1.Key = "NonEditablePart"
        EditorButton1.Visible = False
        EditorButton1.Width = 200
        Appearance6.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance6.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton3.Appearance = Appearance6
        EditorButton3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3D
        EditorButton3.Key = "F9"
        EditorButton3.Visible = False
        EditorButton3.Width = 14
        Appearance3b.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance3b.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton5.Appearance = Appearance3b
        EditorButton5.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3D
        EditorButton5.Key = "F10"
        EditorButton5.Visible = False
        EditorButton5.Width = 14
        Appearance3c.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance3c.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton7.Appearance = Appearance3c
        EditorButton7.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3D
        EditorButton7.Key = "F11"
        EditorButton7.Visible = False
        EditorButton7.Width = 14
        Appearance3d.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance3d.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton2.Appearance = Appearance3d
        EditorButton2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3D
        EditorButton2.Key = "F12"
        EditorButton2.Visible = False
        EditorButton2.Width = 14
        Me.txtLineNumberCounterStart.ButtonsRight.Add(EditorButton1)
        Me.txtLineNumberCounterStart.ButtonsRight.Add(EditorButton3)
        Me.txtLineNumberCounterStart.ButtonsRight.Add(EditorButton5)
        Me.txtLineNumberCounterStart.ButtonsRight.Add(EditorButton7)
        Me.txtLineNumberCounterStart.ButtonsRight.Add(EditorButton2)
        Me.txtLineNumberCounterStart.CanAddRemoveColumn = True
        Me.txtLineNumberCounterStart.Cell = Nothing
        Me.txtLineNumberCounterStart.CursorContentStyle = Link.Common.Controls.WinEditors.WinText.DropDownCursorContentStyle.Standard
        PropertyStorage4.DataField = ""
        PropertyStorage4.IsHashed = False
        PropertyStorage4.IsPrimary = False
        PropertyStorage4.Path = ""
        PropertyStorage4.SELECT = ""
        Me.txtLineNumberCounterStart.CustomProperties = PropertyStorage4
        Me.txtLineNumberCounterStart.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Standard
        Me.txtLineNumberCounterStart.DragEventDataFormats = Link.Common.Controls.DragDropHandlers.DragEventDataFormats.Text
        Me.txtLineNumberCounterStart.DropDownCursor = Nothing
        Me.txtLineNumberCounterStart.DropDownCursorWidthIsInSyncWithModal = False
        Me.txtLineNumberCounterStart.DynamicFilter = Nothing
        Me.txtLineNumberCounterStart.ExcelTransferEnabled = True
        Me.txtLineNumberCounterStart.F9RelatedF10Filter = Nothing
        Me.txtLineNumberCounterStart.FitTextIntoColumn = False
        CommonPropertyStorage3.CanChangeColumnCollection = True
        CommonPropertyStorage3.ChildControlID = ""
        CommonPropertyStorage3.CodeField = ""
        CommonPropertyStorage3.ContextID = ""
        CommonPropertyStorage3.DisplayField = ""
        CommonPropertyStorage3.F10Caption = ""
        CommonPropertyStorage3.F9Caption = ""
        CommonPropertyStorage3.FilterList = Nothing
        CommonPropertyStorage3.HelpContextID = "None"
        CommonPropertyStorage3.IsF9EditorButtonVisible = True
        CommonPropertyStorage3.Level = -1
        CommonPropertyStorage3.m_f10 = Nothing
        CommonPropertyStorage3.NonEditablePartText = ""
        CommonPropertyStorage3.NonEditablePartWidth = 0
        CommonPropertyStorage3.ParentControlID = ""
        CommonPropertyStorage3.ParentIDColumnName = ""
        CommonPropertyStorage3.PopUpType = Link.Common.Controls.WinEditors.CommonPropertyStorage.enumPopUpType.None
        CommonPropertyStorage3.RowsPerPage = 21
        CommonPropertyStorage3.selectedPopUp = ""
        CommonPropertyStorage3.Table = ""
        CommonPropertyStorage3.TreeViewLeafFilter = ""
        CommonPropertyStorage3.TreeViewRootFilter = ""
        Me.txtLineNumberCounterStart.GeneralProperties = CommonPropertyStorage3
        Me.txtLineNumberCounterStart.IDValue = ComponentResourceManager2.GetObject("txtLineNumberCounterStart.IDValue")
        Me.txtLineNumberCounterStart.IDValue2 = Nothing
        Me.txtLineNumberCounterStart.IDValueLock = False
        Me.txtLineNumberCounterStart.InputPreValidation = True
        Me.txtLineNumberCounterStart.Location = New System.Drawing.Point(186, 35)
        Me.txtLineNumberCounterStart.MyInducedDesignMode = False
        Me.txtLineNumberCounterStart.Name = "txtLineNumberCounterStart"
        Me.txtLineNumberCounterStart.Navigator = Nothing
        Me.txtLineNumberCounterStart.ParentForm = Nothing
        Me.txtLineNumberCounterStart.Row = Nothing
        Me.txtLineNumberCounterStart.SearchControlsEnabled = True
        Me.txtLineNumberCounterStart.selectedPopUp = Nothing
        Me.txtLineNumberCounterStart.Size = New System.Drawing.Size(153, 21)
        Me.txtLineNumberCounterStart.SQL = Nothing
        Me.txtLineNumberCounterStart.TabIndex = 5
        Me.txtLineNumberCounterStart.TargetColumn = Nothing
        Me.txtLineNumberCounterStart.TreeForm = False
        TreePopUpConstraints1.PopupConstraint = Link.Common.Controls.TreePopUpConstraintsPropertyStorage.EnumTreePopUpConstraint.None
        Me.txtLineNumberCounterStart.TreePopUpConstraints = TreePopUpConstraints1
        Me.txtLineNumberCounterStart.VirtualMode = True
        '
        'lblTarih
        '
        Appearance38.TextHAlignAsString = "Right"
        Appearance38.TextVAlignAsString = "Middle"
        Me.lblTarih.Appearance = Appearance38
        Me.lblTarih.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblTarih.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblTarih.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblTarih.Location = New System.Drawing.Point(13, 12)
        Me.lblTarih.Name = "lblTarih"
        Me.lblTarih.Padding = New System.Drawing.Size(5, 0)
        Me.lblTarih.Size = New System.Drawing.Size(171, 21)
        Me.lblTarih.TabIndex = 33
        Me.lblTarih.Text = "Başlangıç-Bitiş Tarihi"
        '
        'lblMaddeNo
        '
        Appearance22.TextHAlignAsString = "Right"
        Appearance22.TextVAlignAsString = "Middle"
        Me.lblMaddeNo.Appearance = Appearance22
        Me.lblMaddeNo.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblMaddeNo.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblMaddeNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblMaddeNo.Location = New System.Drawing.Point(13, 35)
        Me.lblMaddeNo.Name = "lblMaddeNo"
        Me.lblMaddeNo.Padding = New System.Drawing.Size(5, 0)
        Me.lblMaddeNo.Size = New System.Drawing.Size(171, 21)
        Me.lblMaddeNo.TabIndex = 37
        Me.lblMaddeNo.Text = "Başlangıç-Bitiş Madde No"
        '
        'tabMain
        '
        Appearance39.BackColor = System.Drawing.Color.Transparent
        Me.tabMain.Appearance = Appearance39
        Me.tabMain.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl1)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl2)
        Me.tabMain.Controls.Add(Me.tpTrialBalance)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(3, 89)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabMain.Size = New System.Drawing.Size(1072, 406)
        Me.tabMain.TabIndex = 217
        UltraTab1.Key = "journal"
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Tag = "None"
        UltraTab1.Text = "Yevmiye"
        UltraTab2.Key = "ledger"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Tag = "None"
        UltraTab2.Text = "Kebir"
        UltraTab3.Key = "trialbalance"
        UltraTab3.TabPage = Me.tpTrialBalance
        UltraTab3.Tag = "None"
        UltraTab3.Text = "Defter Raporu"
        Me.tabMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(1068, 380)
        '
        'toolStripMain
        '
        Me.toolStripMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.toolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolDropDownDefter, Me.ToolStripSeparator1, Me.toolDropDownBerat, Me.ToolStripSeparator4, Me.toolDropDownArsivle, Me.ToolStripSeparator2, Me.toolExportToExcel, Me.ToolStripSeparator5, Me.ToolStripLabel2, Me.toolRefresh})
        Me.toolStripMain.Location = New System.Drawing.Point(0, 0)
        Me.toolStripMain.Name = "toolStripMain"
        Me.toolStripMain.Size = New System.Drawing.Size(1082, 39)
        Me.toolStripMain.TabIndex = 216
        Me.toolStripMain.Text = "ToolStrip1"
        '
        'toolDropDownDefter
        '
        Me.toolDropDownDefter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolDropDownDefter.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolDefterOnayla, Me.ToolStripSeparator6, Me.mnuToolDefterKaydet, Me.mnuToolDefterKaydetWithTS, Me.ToolStripMenuItem1, Me.mnuToolDefterSil})
        Me.toolDropDownDefter.Image = My.Resources.Resources.defter
        Me.toolDropDownDefter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolDropDownDefter.Name = "toolDropDownDefter"
        Me.toolDropDownDefter.Size = New System.Drawing.Size(45, 36)
        Me.toolDropDownDefter.Text = "Defteri İşlemleri"
        Me.toolDropDownDefter.ToolTipText = "Defteri İşlemleri"
        '
        'mnuToolDefterOnayla
        '
        Me.mnuToolDefterOnayla.Image = My.Resources.Resources.onayla
        Me.mnuToolDefterOnayla.Name = "mnuToolDefterOnayla"
        Me.mnuToolDefterOnayla.Size = New System.Drawing.Size(265, 38)
        Me.mnuToolDefterOnayla.Text = "Onayla"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(262, 6)
        '
        'mnuToolDefterKaydet
        '
        Me.mnuToolDefterKaydet.Image = My.Resources.Resources.Save
        Me.mnuToolDefterKaydet.Name = "mnuToolDefterKaydet"
        Me.mnuToolDefterKaydet.Size = New System.Drawing.Size(265, 38)
        Me.mnuToolDefterKaydet.Text = "Defter Hazırla"
        '
        'mnuToolDefterKaydetWithTS
        '
        Me.mnuToolDefterKaydetWithTS.Image = My.Resources.Resources.SaveWithTimeStamp
        Me.mnuToolDefterKaydetWithTS.Name = "mnuToolDefterKaydetWithTS"
        Me.mnuToolDefterKaydetWithTS.Size = New System.Drawing.Size(265, 38)
        Me.mnuToolDefterKaydetWithTS.Text = "Zaman Damgasıyla Defter Hazırla"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(262, 6)
        '
        'mnuToolDefterSil
        '
        Me.mnuToolDefterSil.Image = My.Resources.Resources.Delete
        Me.mnuToolDefterSil.Name = "mnuToolDefterSil"
        Me.mnuToolDefterSil.Size = New System.Drawing.Size(265, 38)
        Me.mnuToolDefterSil.Text = "Sil"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'toolDropDownBerat
        '
        Me.toolDropDownBerat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolDropDownBerat.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolBeratKaydet, Me.mnuToolBeratKaydetWithTS, Me.toolStripDefterRaporBeratiHazirla, Me.mnuToolDefterRaporBeratiKaydet, Me.mnuToolDefterRaporBeratiKaydetWithTS, Me.ToolStripSeparator9, Me.mnuToolBeratGonder, Me.toolStripDefterRaporBeratiGonder, Me.mnuToolDefterRaporBeratiGonder, Me.ToolStripSeparator7, Me.mnuToolBeratIndir, Me.ToolStripSeparator3, Me.mnuToolBeratSil})
        Me.toolDropDownBerat.Image = My.Resources.Resources.beratL
        Me.toolDropDownBerat.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolDropDownBerat.Name = "toolDropDownBerat"
        Me.toolDropDownBerat.Size = New System.Drawing.Size(45, 36)
        Me.toolDropDownBerat.Text = "Berat İşlemleri"
        Me.toolDropDownBerat.ToolTipText = "Berat İşlemleri"
        '
        'mnuToolBeratKaydet
        '
        Me.mnuToolBeratKaydet.Image = My.Resources.Resources.Save
        Me.mnuToolBeratKaydet.Name = "mnuToolBeratKaydet"
        Me.mnuToolBeratKaydet.Size = New System.Drawing.Size(332, 38)
        Me.mnuToolBeratKaydet.Text = "Berat Hazırla"
        '
        'mnuToolBeratKaydetWithTS
        '
        Me.mnuToolBeratKaydetWithTS.Image = My.Resources.Resources.SaveWithTimeStamp
        Me.mnuToolBeratKaydetWithTS.Name = "mnuToolBeratKaydetWithTS"
        Me.mnuToolBeratKaydetWithTS.Size = New System.Drawing.Size(332, 38)
        Me.mnuToolBeratKaydetWithTS.Text = "Zaman Damgasıyla Berat Hazırla"
        '
        'toolStripDefterRaporBeratiHazirla
        '
        Me.toolStripDefterRaporBeratiHazirla.Name = "toolStripDefterRaporBeratiHazirla"
        Me.toolStripDefterRaporBeratiHazirla.Size = New System.Drawing.Size(329, 6)
        Me.toolStripDefterRaporBeratiHazirla.Visible = False
        '
        'mnuToolDefterRaporBeratiKaydet
        '
        Me.mnuToolDefterRaporBeratiKaydet.Image = My.Resources.Resources.SaveEDR
        Me.mnuToolDefterRaporBeratiKaydet.Name = "mnuToolDefterRaporBeratiKaydet"
        Me.mnuToolDefterRaporBeratiKaydet.Size = New System.Drawing.Size(332, 38)
        Me.mnuToolDefterRaporBeratiKaydet.Text = "Defter Rapor Beratı Hazırla"
        Me.mnuToolDefterRaporBeratiKaydet.Visible = False
        '
        'mnuToolDefterRaporBeratiKaydetWithTS
        '
        Me.mnuToolDefterRaporBeratiKaydetWithTS.Image = My.Resources.Resources.SaveEDRWithTimeStamp
        Me.mnuToolDefterRaporBeratiKaydetWithTS.Name = "mnuToolDefterRaporBeratiKaydetWithTS"
        Me.mnuToolDefterRaporBeratiKaydetWithTS.Size = New System.Drawing.Size(332, 38)
        Me.mnuToolDefterRaporBeratiKaydetWithTS.Text = "Zaman Damgasıyla Defter Rapor Beratı Hazırla"
        Me.mnuToolDefterRaporBeratiKaydetWithTS.Visible = False
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(329, 6)
        '
        'mnuToolBeratGonder
        '
        Me.mnuToolBeratGonder.Image = My.Resources.Resources.zippedFile
        Me.mnuToolBeratGonder.Name = "mnuToolBeratGonder"
        Me.mnuToolBeratGonder.Size = New System.Drawing.Size(332, 38)
        Me.mnuToolBeratGonder.Text = "Berat Gönder"
        '
        'toolStripDefterRaporBeratiGonder
        '
        Me.toolStripDefterRaporBeratiGonder.Name = "toolStripDefterRaporBeratiGonder"
        Me.toolStripDefterRaporBeratiGonder.Size = New System.Drawing.Size(329, 6)
        Me.toolStripDefterRaporBeratiGonder.Visible = False
        '
        'mnuToolDefterRaporBeratiGonder
        '
        Me.mnuToolDefterRaporBeratiGonder.Image = My.Resources.Resources.zippedFile
        Me.mnuToolDefterRaporBeratiGonder.Name = "mnuToolDefterRaporBeratiGonder"
        Me.mnuToolDefterRaporBeratiGonder.Size = New System.Drawing.Size(332, 38)
        Me.mnuToolDefterRaporBeratiGonder.Text = "Defter Rapor Beratı Gönder"
        Me.mnuToolDefterRaporBeratiGonder.Visible = False
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(329, 6)
        '
        'mnuToolBeratIndir
        '
        Me.mnuToolBeratIndir.Image = My.Resources.Resources.SUNUCU
        Me.mnuToolBeratIndir.Name = "mnuToolBeratIndir"
        Me.mnuToolBeratIndir.Size = New System.Drawing.Size(332, 38)
        Me.mnuToolBeratIndir.Text = "Berat İndir"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(329, 6)
        '
        'mnuToolBeratSil
        '
        Me.mnuToolBeratSil.Image = My.Resources.Resources.Delete
        Me.mnuToolBeratSil.Name = "mnuToolBeratSil"
        Me.mnuToolBeratSil.Size = New System.Drawing.Size(332, 38)
        Me.mnuToolBeratSil.Text = "Berat Sil"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'toolDropDownArsivle
        '
        Me.toolDropDownArsivle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolDropDownArsivle.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolArsivle, Me.mnuToolArsivleWithTS})
        Me.toolDropDownArsivle.Image = My.Resources.Resources.archive
        Me.toolDropDownArsivle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolDropDownArsivle.Name = "toolDropDownArsivle"
        Me.toolDropDownArsivle.Size = New System.Drawing.Size(45, 36)
        Me.toolDropDownArsivle.Text = "Arşiv İşlemleri"
        Me.toolDropDownArsivle.ToolTipText = "Arşiv İşlemleri"
        '
        'mnuToolArsivle
        '
        Me.mnuToolArsivle.Image = CType(ComponentResourceManager2.GetObject("mnuToolArsivle.Image"), System.Drawing.Image)
        Me.mnuToolArsivle.Name = "mnuToolArsivle"
        Me.mnuToolArsivle.Size = New System.Drawing.Size(213, 22)
        Me.mnuToolArsivle.Text = "Arşivle"
        '
        'mnuToolArsivleWithTS
        '
        Me.mnuToolArsivleWithTS.Image = My.Resources.Resources.archiveWithTimeStamp
        Me.mnuToolArsivleWithTS.Name = "mnuToolArsivleWithTS"
        Me.mnuToolArsivleWithTS.Size = New System.Drawing.Size(213, 22)
        Me.mnuToolArsivleWithTS.Text = "Zaman Damgasıyla Arşivle"
        Me.mnuToolArsivleWithTS.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'toolExportToExcel
        '
        Me.toolExportToExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolExportToExcel.Image = My.Resources.Resources.icon_ms_excel
        Me.toolExportToExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolExportToExcel.Name = "toolExportToExcel"
        Me.toolExportToExcel.Size = New System.Drawing.Size(36, 36)
        Me.toolExportToExcel.Text = "Excel'e aktar"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.AutoSize = False
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(220, 36)
        Me.ToolStripLabel2.Text = "E-Defter Dönemi"
        Me.ToolStripLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'toolRefresh
        '
        Me.toolRefresh.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolRefresh.Image = My.Resources.Resources.refresh
        Me.toolRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolRefresh.Name = "toolRefresh"
        Me.toolRefresh.Size = New System.Drawing.Size(36, 36)
        Me.toolRefresh.Text = "ToolStripButton1"
        Me.toolRefresh.ToolTipText = "Listeyi yenile"
        '
        'cboDefterDonem
        '
        Me.cboDefterDonem.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Standard
        Me.cboDefterDonem.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboDefterDonem.Location = New System.Drawing.Point(352, 9)
        Me.cboDefterDonem.Name = "cboDefterDonem"
        Me.cboDefterDonem.Size = New System.Drawing.Size(117, 21)
        Me.cboDefterDonem.TabIndex = 217
        '
        'frmJournalLedger
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1082, 541)
        Me.Controls.Add(Me.cboDefterDonem)
        Me.Controls.Add(Me.UltraGroupBox1)
        Me.Controls.Add(Me.toolStripMain)
        Me.KeyPreview = True
        Me.Name = "frmJournalLedger"
        Me.Text = WINDOW_TEXT
        Me.UltraTabPageControl1.ResumeLayout(False)
        CType(Me.grdListeJournal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        CType(Me.grdListeLedger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpTrialBalance.ResumeLayout(False)
        CType(Me.grdListeTrialBalance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.chkShowInvalidrowsOnly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dteBitTar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dteBasTar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLineNumberCounterEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLineNumberCounterStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        Me.toolStripMain.ResumeLayout(False)
        Me.toolStripMain.PerformLayout()
        CType(Me.cboDefterDonem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
