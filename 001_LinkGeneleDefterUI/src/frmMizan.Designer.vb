Partial Class frmMizan
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("NonEditablePart")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton2 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F9")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMizan))
        Dim EditorButton3 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F10")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton4 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F11")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton5 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F12")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim CustomProperties1 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage()
        Dim CommonPropertyStorage1 As Link.Common.Controls.WinEditors.CommonPropertyStorage = New Link.Common.Controls.WinEditors.CommonPropertyStorage()
        Dim TreePopUpConstraintsPropertyStorage1 As Link.Common.Controls.TreePopUpConstraintsPropertyStorage = New Link.Common.Controls.TreePopUpConstraintsPropertyStorage()
        Dim EditorButton6 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("NonEditablePart")
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton7 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F9")
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton8 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F10")
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton9 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F11")
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton10 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F12")
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim CustomProperties2 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage()
        Dim CommonPropertyStorage2 As Link.Common.Controls.WinEditors.CommonPropertyStorage = New Link.Common.Controls.WinEditors.CommonPropertyStorage()
        Dim TreePopUpConstraintsPropertyStorage2 As Link.Common.Controls.TreePopUpConstraintsPropertyStorage = New Link.Common.Controls.TreePopUpConstraintsPropertyStorage()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton11 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("NonEditablePart")
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton12 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F9")
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton13 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F10")
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton14 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F11")
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton15 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F12")
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim CustomProperties3 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage()
        Dim CommonPropertyStorage3 As Link.Common.Controls.WinEditors.CommonPropertyStorage = New Link.Common.Controls.WinEditors.CommonPropertyStorage()
        Dim TreePopUpConstraintsPropertyStorage3 As Link.Common.Controls.TreePopUpConstraintsPropertyStorage = New Link.Common.Controls.TreePopUpConstraintsPropertyStorage()
        Dim EditorButton16 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("NonEditablePart")
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton17 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F9")
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton18 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F10")
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton19 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F11")
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton20 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F12")
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim CustomProperties4 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage()
        Dim CommonPropertyStorage4 As Link.Common.Controls.WinEditors.CommonPropertyStorage = New Link.Common.Controls.WinEditors.CommonPropertyStorage()
        Dim TreePopUpConstraintsPropertyStorage4 As Link.Common.Controls.TreePopUpConstraintsPropertyStorage = New Link.Common.Controls.TreePopUpConstraintsPropertyStorage()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance67 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.toolStripMain = New System.Windows.Forms.ToolStrip()
        Me.toolRefresh = New System.Windows.Forms.ToolStripButton()
        Me.toolPrint = New System.Windows.Forms.ToolStripButton()
        Me.toolExcel = New System.Windows.Forms.ToolStripButton()
        Me.toolClear = New System.Windows.Forms.ToolStripButton()
        Me.toolFillTable = New System.Windows.Forms.ToolStripButton()
        Me.bgWorker = New System.ComponentModel.BackgroundWorker()
        Me.UltraPrintDocument1 = New Infragistics.Win.Printing.UltraPrintDocument(Me.components)
        Me.UltraGridPrintDocument1 = New Infragistics.Win.UltraWinGrid.UltraGridPrintDocument(Me.components)
        Me.UltraPrintPreviewDialog1 = New Infragistics.Win.Printing.UltraPrintPreviewDialog(Me.components)
        Me.UltraGroupBox1 = New Link.Common.Controls.WinContainers.WinGroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cboDefterDonem = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.optList = New System.Windows.Forms.RadioButton()
        Me.optTree = New System.Windows.Forms.RadioButton()
        Me.txtAccEnd = New Link.Common.Controls.WinEditors.WinText()
        Me.txtAccStart = New Link.Common.Controls.WinEditors.WinText()
        Me.lblAcc = New Infragistics.Win.Misc.UltraLabel()
        Me.txtLineNumberCounterEnd = New Link.Common.Controls.WinEditors.WinText()
        Me.txtLineNumberCounterStart = New Link.Common.Controls.WinEditors.WinText()
        Me.lblTarih = New Infragistics.Win.Misc.UltraLabel()
        Me.dteBasTar = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.dteBitTar = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.lblMaddeNo = New Infragistics.Win.Misc.UltraLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.grdListe = New Link.Common.Controls.LinkGrid()
        Me.grdPrint = New Link.Common.Controls.LinkGrid()
        Me.grdIslem = New Link.Common.Controls.LinkGrid()
        Me.toolStripMain.SuspendLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.cboDefterDonem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAccEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAccStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLineNumberCounterEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLineNumberCounterStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dteBasTar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dteBitTar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdIslem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'toolStripMain
        '
        Me.toolStripMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.toolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolRefresh, Me.toolPrint, Me.toolExcel, Me.toolClear, Me.toolFillTable})
        Me.toolStripMain.Location = New System.Drawing.Point(0, 0)
        Me.toolStripMain.Name = "toolStripMain"
        Me.toolStripMain.Size = New System.Drawing.Size(1077, 39)
        Me.toolStripMain.TabIndex = 216
        Me.toolStripMain.Text = "ToolStrip1"
        '
        'toolRefresh
        '
        Me.toolRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolRefresh.Image = My.Resources.Resources.refresh
        Me.toolRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolRefresh.Name = "toolRefresh"
        Me.toolRefresh.Size = New System.Drawing.Size(36, 36)
        Me.toolRefresh.Text = "ToolStripButton1"
        Me.toolRefresh.ToolTipText = "Listeyi yenile"
        '
        'toolPrint
        '
        Me.toolPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolPrint.Image = My.Resources.Resources.printer
        Me.toolPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolPrint.Name = "toolPrint"
        Me.toolPrint.Size = New System.Drawing.Size(36, 36)
        Me.toolPrint.Text = "ToolStripButton1"
        Me.toolPrint.ToolTipText = "Listeyi Yazdır"
        '
        'toolExcel
        '
        Me.toolExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolExcel.Image = My.Resources.Resources.icon_ms_excel
        Me.toolExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolExcel.Name = "toolExcel"
        Me.toolExcel.Size = New System.Drawing.Size(36, 36)
        Me.toolExcel.Text = "ToolStripButton1"
        Me.toolExcel.ToolTipText = "Listeyi Excele Aktar"
        '
        'toolClear
        '
        Me.toolClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolClear.Image = My.Resources.Resources.Clear
        Me.toolClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolClear.Name = "toolClear"
        Me.toolClear.Size = New System.Drawing.Size(36, 36)
        Me.toolClear.Text = "ToolStripButton1"
        Me.toolClear.ToolTipText = "Ekranı Temizle"
        '
        'toolFillTable
        '
        Me.toolFillTable.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolFillTable.Image = My.Resources.Resources.data_table
        Me.toolFillTable.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolFillTable.Name = "toolFillTable"
        Me.toolFillTable.Size = New System.Drawing.Size(36, 36)
        Me.toolFillTable.Text = "Mizan tablosunu doldur"
        Me.toolFillTable.ToolTipText = "Mizan tablosunu doldur"
        '
        'UltraPrintPreviewDialog1
        '
        Me.UltraPrintPreviewDialog1.Name = "UltraPrintPreviewDialog1"
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.TableLayoutPanel1)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.HelpContextID = "None"
        Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 39)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(1077, 667)
        Me.UltraGroupBox1.TabIndex = 3
        Me.UltraGroupBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.SplitContainer1, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(2, 2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1073, 663)
        Me.TableLayoutPanel1.TabIndex = 128
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cboDefterDonem)
        Me.Panel1.Controls.Add(Me.optList)
        Me.Panel1.Controls.Add(Me.optTree)
        Me.Panel1.Controls.Add(Me.txtAccEnd)
        Me.Panel1.Controls.Add(Me.txtAccStart)
        Me.Panel1.Controls.Add(Me.lblAcc)
        Me.Panel1.Controls.Add(Me.txtLineNumberCounterEnd)
        Me.Panel1.Controls.Add(Me.txtLineNumberCounterStart)
        Me.Panel1.Controls.Add(Me.lblTarih)
        Me.Panel1.Controls.Add(Me.dteBasTar)
        Me.Panel1.Controls.Add(Me.dteBitTar)
        Me.Panel1.Controls.Add(Me.lblMaddeNo)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1067, 84)
        Me.Panel1.TabIndex = 15
        '
        'cboDefterDonem
        '
        Me.cboDefterDonem.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cboDefterDonem.DisplayLayout.Appearance = Appearance1
        Me.cboDefterDonem.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboDefterDonem.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.cboDefterDonem.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboDefterDonem.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.cboDefterDonem.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboDefterDonem.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.cboDefterDonem.DisplayLayout.MaxColScrollRegions = 1
        Me.cboDefterDonem.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboDefterDonem.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cboDefterDonem.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.cboDefterDonem.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboDefterDonem.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.cboDefterDonem.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cboDefterDonem.DisplayLayout.Override.CellAppearance = Appearance8
        Me.cboDefterDonem.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cboDefterDonem.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.cboDefterDonem.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.cboDefterDonem.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.cboDefterDonem.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboDefterDonem.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.cboDefterDonem.DisplayLayout.Override.RowAppearance = Appearance11
        Me.cboDefterDonem.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboDefterDonem.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.cboDefterDonem.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboDefterDonem.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboDefterDonem.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboDefterDonem.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.cboDefterDonem.Location = New System.Drawing.Point(672, 17)
        Me.cboDefterDonem.Name = "cboDefterDonem"
        Me.cboDefterDonem.Size = New System.Drawing.Size(153, 22)
        Me.cboDefterDonem.TabIndex = 2
        Me.cboDefterDonem.Visible = False
        '
        'optList
        '
        Me.optList.AutoSize = True
        Me.optList.Location = New System.Drawing.Point(521, 39)
        Me.optList.Name = "optList"
        Me.optList.Size = New System.Drawing.Size(99, 17)
        Me.optList.TabIndex = 8
        Me.optList.TabStop = True
        Me.optList.Text = "Liste Görünümü"
        Me.optList.UseVisualStyleBackColor = True
        '
        'optTree
        '
        Me.optTree.AutoSize = True
        Me.optTree.Checked = True
        Me.optTree.Location = New System.Drawing.Point(521, 15)
        Me.optTree.Name = "optTree"
        Me.optTree.Size = New System.Drawing.Size(102, 17)
        Me.optTree.TabIndex = 7
        Me.optTree.TabStop = True
        Me.optTree.Text = "Ağaç Görünümü"
        Me.optTree.UseVisualStyleBackColor = True
        '
        'txtAccEnd
        '
        Me.txtAccEnd.AutoComplete = True
        Me.txtAccEnd.AutoSize = False
        Appearance13.BackColor = System.Drawing.Color.Transparent
        Appearance13.BorderAlpha = Infragistics.Win.Alpha.UseAlphaLevel
        Appearance13.ThemedElementAlpha = Infragistics.Win.Alpha.UseAlphaLevel
        EditorButton1.Appearance = Appearance13
        EditorButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
        EditorButton1.Key = "NonEditablePart"
        EditorButton1.Visible = False
        EditorButton1.Width = 200
        Appearance14.Image = CType(resources.GetObject("Appearance14.Image"), Object)
        Appearance14.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance14.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton2.Appearance = Appearance14
        EditorButton2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        EditorButton2.Key = "F9"
        EditorButton2.Visible = False
        EditorButton2.Width = 14
        Appearance15.Image = CType(resources.GetObject("Appearance15.Image"), Object)
        Appearance15.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance15.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton3.Appearance = Appearance15
        EditorButton3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        EditorButton3.Key = "F10"
        EditorButton3.Visible = False
        EditorButton3.Width = 14
        Appearance16.Image = CType(resources.GetObject("Appearance16.Image"), Object)
        Appearance16.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance16.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton4.Appearance = Appearance16
        EditorButton4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        EditorButton4.Key = "F11"
        EditorButton4.Visible = False
        EditorButton4.Width = 14
        Appearance17.Image = CType(resources.GetObject("Appearance17.Image"), Object)
        Appearance17.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance17.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton5.Appearance = Appearance17
        EditorButton5.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        EditorButton5.Key = "F12"
        EditorButton5.Visible = False
        EditorButton5.Width = 14
        Me.txtAccEnd.ButtonsRight.Add(EditorButton1)
        Me.txtAccEnd.ButtonsRight.Add(EditorButton2)
        Me.txtAccEnd.ButtonsRight.Add(EditorButton3)
        Me.txtAccEnd.ButtonsRight.Add(EditorButton4)
        Me.txtAccEnd.ButtonsRight.Add(EditorButton5)
        Me.txtAccEnd.CanAddRemoveColumn = True
        Me.txtAccEnd.Cell = Nothing
        Me.txtAccEnd.CursorContentStyle = Link.Common.Controls.WinEditors.WinText.DropDownCursorContentStyle.None
        CustomProperties1.DataField = ""
        CustomProperties1.IsHashed = False
        CustomProperties1.IsPrimary = False
        CustomProperties1.Path = ""
        CustomProperties1.SELECT = ""
        Me.txtAccEnd.CustomProperties = CustomProperties1
        Me.txtAccEnd.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtAccEnd.DragEventDataFormats = Link.Common.Controls.DragDropHandlers.DragEventDataFormats.[Default]
        Me.txtAccEnd.DropDownCursor = Nothing
        Me.txtAccEnd.DropDownCursorWidthIsInSyncWithModal = False
        Me.txtAccEnd.DynamicFilter = Nothing
        Me.txtAccEnd.ExcelTransferEnabled = True
        Me.txtAccEnd.F9RelatedF10Filter = Nothing
        Me.txtAccEnd.FitTextIntoColumn = False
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
        CommonPropertyStorage1.PopUpType = Link.Common.Controls.WinEditors.CommonPropertyStorage.enumPopUpType.F10
        CommonPropertyStorage1.RowsPerPage = 21
        CommonPropertyStorage1.selectedPopUp = ""
        CommonPropertyStorage1.Table = ""
        CommonPropertyStorage1.TreeViewLeafFilter = ""
        CommonPropertyStorage1.TreeViewRootFilter = ""
        Me.txtAccEnd.GeneralProperties = CommonPropertyStorage1
        Me.txtAccEnd.IDValue = resources.GetObject("txtAccEnd.IDValue")
        Me.txtAccEnd.IDValue2 = resources.GetObject("txtAccEnd.IDValue2")
        Me.txtAccEnd.IDValueLock = False
        Me.txtAccEnd.InputPreValidation = True
        Me.txtAccEnd.Location = New System.Drawing.Point(341, 36)
        Me.txtAccEnd.MyInducedDesignMode = False
        Me.txtAccEnd.Name = "txtAccEnd"
        Me.txtAccEnd.Navigator = Nothing
        Me.txtAccEnd.ParentForm = Nothing
        Me.txtAccEnd.Row = Nothing
        Me.txtAccEnd.SearchControlsEnabled = True
        Me.txtAccEnd.selectedPopUp = Nothing
        Me.txtAccEnd.Size = New System.Drawing.Size(153, 21)
        Me.txtAccEnd.SQL = Nothing
        Me.txtAccEnd.TabIndex = 4
        Me.txtAccEnd.TargetColumn = Nothing
        Me.txtAccEnd.TreeForm = False
        TreePopUpConstraintsPropertyStorage1.PopupConstraint = Link.Common.Controls.TreePopUpConstraintsPropertyStorage.EnumTreePopUpConstraint.AllowAll
        Me.txtAccEnd.TreePopUpConstraints = TreePopUpConstraintsPropertyStorage1
        Me.txtAccEnd.VirtualMode = True
        '
        'txtAccStart
        '
        Me.txtAccStart.AutoComplete = True
        Me.txtAccStart.AutoSize = False
        Appearance18.BackColor = System.Drawing.Color.Transparent
        Appearance18.BorderAlpha = Infragistics.Win.Alpha.UseAlphaLevel
        Appearance18.ThemedElementAlpha = Infragistics.Win.Alpha.UseAlphaLevel
        EditorButton6.Appearance = Appearance18
        EditorButton6.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
        EditorButton6.Key = "NonEditablePart"
        EditorButton6.Visible = False
        EditorButton6.Width = 200
        Appearance19.Image = CType(resources.GetObject("Appearance19.Image"), Object)
        Appearance19.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance19.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton7.Appearance = Appearance19
        EditorButton7.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        EditorButton7.Key = "F9"
        EditorButton7.Visible = False
        EditorButton7.Width = 14
        Appearance20.Image = CType(resources.GetObject("Appearance20.Image"), Object)
        Appearance20.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance20.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton8.Appearance = Appearance20
        EditorButton8.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        EditorButton8.Key = "F10"
        EditorButton8.Visible = False
        EditorButton8.Width = 14
        Appearance21.Image = CType(resources.GetObject("Appearance21.Image"), Object)
        Appearance21.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance21.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton9.Appearance = Appearance21
        EditorButton9.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        EditorButton9.Key = "F11"
        EditorButton9.Visible = False
        EditorButton9.Width = 14
        Appearance22.Image = CType(resources.GetObject("Appearance22.Image"), Object)
        Appearance22.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance22.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton10.Appearance = Appearance22
        EditorButton10.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        EditorButton10.Key = "F12"
        EditorButton10.Visible = False
        EditorButton10.Width = 14
        Me.txtAccStart.ButtonsRight.Add(EditorButton6)
        Me.txtAccStart.ButtonsRight.Add(EditorButton7)
        Me.txtAccStart.ButtonsRight.Add(EditorButton8)
        Me.txtAccStart.ButtonsRight.Add(EditorButton9)
        Me.txtAccStart.ButtonsRight.Add(EditorButton10)
        Me.txtAccStart.CanAddRemoveColumn = True
        Me.txtAccStart.Cell = Nothing
        Me.txtAccStart.CursorContentStyle = Link.Common.Controls.WinEditors.WinText.DropDownCursorContentStyle.None
        CustomProperties2.DataField = ""
        CustomProperties2.IsHashed = False
        CustomProperties2.IsPrimary = False
        CustomProperties2.Path = ""
        CustomProperties2.SELECT = ""
        Me.txtAccStart.CustomProperties = CustomProperties2
        Me.txtAccStart.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtAccStart.DragEventDataFormats = Link.Common.Controls.DragDropHandlers.DragEventDataFormats.[Default]
        Me.txtAccStart.DropDownCursor = Nothing
        Me.txtAccStart.DropDownCursorWidthIsInSyncWithModal = False
        Me.txtAccStart.DynamicFilter = Nothing
        Me.txtAccStart.ExcelTransferEnabled = True
        Me.txtAccStart.F9RelatedF10Filter = Nothing
        Me.txtAccStart.FitTextIntoColumn = False
        CommonPropertyStorage2.CanChangeColumnCollection = True
        CommonPropertyStorage2.ChildControlID = ""
        CommonPropertyStorage2.CodeField = ""
        CommonPropertyStorage2.ContextID = ""
        CommonPropertyStorage2.DisplayField = ""
        CommonPropertyStorage2.F10Caption = ""
        CommonPropertyStorage2.F9Caption = ""
        CommonPropertyStorage2.FilterList = Nothing
        CommonPropertyStorage2.HelpContextID = "None"
        CommonPropertyStorage2.IsF9EditorButtonVisible = True
        CommonPropertyStorage2.Level = -1
        CommonPropertyStorage2.m_f10 = Nothing
        CommonPropertyStorage2.NonEditablePartText = ""
        CommonPropertyStorage2.NonEditablePartWidth = 0
        CommonPropertyStorage2.ParentControlID = ""
        CommonPropertyStorage2.ParentIDColumnName = ""
        CommonPropertyStorage2.PopUpType = Link.Common.Controls.WinEditors.CommonPropertyStorage.enumPopUpType.F10
        CommonPropertyStorage2.RowsPerPage = 21
        CommonPropertyStorage2.selectedPopUp = ""
        CommonPropertyStorage2.Table = ""
        CommonPropertyStorage2.TreeViewLeafFilter = ""
        CommonPropertyStorage2.TreeViewRootFilter = ""
        Me.txtAccStart.GeneralProperties = CommonPropertyStorage2
        Me.txtAccStart.IDValue = resources.GetObject("txtAccStart.IDValue")
        Me.txtAccStart.IDValue2 = resources.GetObject("txtAccStart.IDValue2")
        Me.txtAccStart.IDValueLock = False
        Me.txtAccStart.InputPreValidation = True
        Me.txtAccStart.Location = New System.Drawing.Point(186, 36)
        Me.txtAccStart.MyInducedDesignMode = False
        Me.txtAccStart.Name = "txtAccStart"
        Me.txtAccStart.Navigator = Nothing
        Me.txtAccStart.ParentForm = Nothing
        Me.txtAccStart.Row = Nothing
        Me.txtAccStart.SearchControlsEnabled = True
        Me.txtAccStart.selectedPopUp = Nothing
        Me.txtAccStart.Size = New System.Drawing.Size(153, 21)
        Me.txtAccStart.SQL = Nothing
        Me.txtAccStart.TabIndex = 3
        Me.txtAccStart.TargetColumn = Nothing
        Me.txtAccStart.TreeForm = False
        TreePopUpConstraintsPropertyStorage2.PopupConstraint = Link.Common.Controls.TreePopUpConstraintsPropertyStorage.EnumTreePopUpConstraint.AllowAll
        Me.txtAccStart.TreePopUpConstraints = TreePopUpConstraintsPropertyStorage2
        Me.txtAccStart.VirtualMode = True
        '
        'lblAcc
        '
        Appearance23.TextHAlignAsString = "Right"
        Appearance23.TextVAlignAsString = "Middle"
        Me.lblAcc.Appearance = Appearance23
        Me.lblAcc.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblAcc.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblAcc.Location = New System.Drawing.Point(13, 36)
        Me.lblAcc.Name = "lblAcc"
        Me.lblAcc.Padding = New System.Drawing.Size(5, 0)
        Me.lblAcc.Size = New System.Drawing.Size(171, 21)
        Me.lblAcc.TabIndex = 41
        Me.lblAcc.Text = "Başlangıç-Bitiş Hesap Kodu"
        '
        'txtLineNumberCounterEnd
        '
        Me.txtLineNumberCounterEnd.AutoComplete = True
        Me.txtLineNumberCounterEnd.AutoSize = False
        Appearance24.BackColor = System.Drawing.Color.Transparent
        Appearance24.BorderAlpha = Infragistics.Win.Alpha.UseAlphaLevel
        Appearance24.ThemedElementAlpha = Infragistics.Win.Alpha.UseAlphaLevel
        EditorButton11.Appearance = Appearance24
        EditorButton11.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
        EditorButton11.Key = "NonEditablePart"
        EditorButton11.Visible = False
        EditorButton11.Width = 200
        Appearance25.Image = CType(resources.GetObject("Appearance25.Image"), Object)
        Appearance25.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance25.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton12.Appearance = Appearance25
        EditorButton12.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        EditorButton12.Key = "F9"
        EditorButton12.Visible = False
        EditorButton12.Width = 14
        Appearance26.Image = CType(resources.GetObject("Appearance26.Image"), Object)
        Appearance26.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance26.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton13.Appearance = Appearance26
        EditorButton13.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        EditorButton13.Key = "F10"
        EditorButton13.Visible = False
        EditorButton13.Width = 14
        Appearance27.Image = CType(resources.GetObject("Appearance27.Image"), Object)
        Appearance27.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance27.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton14.Appearance = Appearance27
        EditorButton14.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        EditorButton14.Key = "F11"
        EditorButton14.Visible = False
        EditorButton14.Width = 14
        Appearance28.Image = CType(resources.GetObject("Appearance28.Image"), Object)
        Appearance28.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance28.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton15.Appearance = Appearance28
        EditorButton15.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        EditorButton15.Key = "F12"
        EditorButton15.Visible = False
        EditorButton15.Width = 14
        Me.txtLineNumberCounterEnd.ButtonsRight.Add(EditorButton11)
        Me.txtLineNumberCounterEnd.ButtonsRight.Add(EditorButton12)
        Me.txtLineNumberCounterEnd.ButtonsRight.Add(EditorButton13)
        Me.txtLineNumberCounterEnd.ButtonsRight.Add(EditorButton14)
        Me.txtLineNumberCounterEnd.ButtonsRight.Add(EditorButton15)
        Me.txtLineNumberCounterEnd.CanAddRemoveColumn = True
        Me.txtLineNumberCounterEnd.Cell = Nothing
        Me.txtLineNumberCounterEnd.CursorContentStyle = Link.Common.Controls.WinEditors.WinText.DropDownCursorContentStyle.None
        CustomProperties3.DataField = ""
        CustomProperties3.IsHashed = False
        CustomProperties3.IsPrimary = False
        CustomProperties3.Path = ""
        CustomProperties3.SELECT = ""
        Me.txtLineNumberCounterEnd.CustomProperties = CustomProperties3
        Me.txtLineNumberCounterEnd.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtLineNumberCounterEnd.DragEventDataFormats = Link.Common.Controls.DragDropHandlers.DragEventDataFormats.[Default]
        Me.txtLineNumberCounterEnd.DropDownCursor = Nothing
        Me.txtLineNumberCounterEnd.DropDownCursorWidthIsInSyncWithModal = False
        Me.txtLineNumberCounterEnd.DynamicFilter = Nothing
        Me.txtLineNumberCounterEnd.ExcelTransferEnabled = True
        Me.txtLineNumberCounterEnd.F9RelatedF10Filter = Nothing
        Me.txtLineNumberCounterEnd.FitTextIntoColumn = False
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
        CommonPropertyStorage3.PopUpType = Link.Common.Controls.WinEditors.CommonPropertyStorage.enumPopUpType.F10
        CommonPropertyStorage3.RowsPerPage = 21
        CommonPropertyStorage3.selectedPopUp = ""
        CommonPropertyStorage3.Table = ""
        CommonPropertyStorage3.TreeViewLeafFilter = ""
        CommonPropertyStorage3.TreeViewRootFilter = ""
        Me.txtLineNumberCounterEnd.GeneralProperties = CommonPropertyStorage3
        Me.txtLineNumberCounterEnd.IDValue = resources.GetObject("txtLineNumberCounterEnd.IDValue")
        Me.txtLineNumberCounterEnd.IDValue2 = resources.GetObject("txtLineNumberCounterEnd.IDValue2")
        Me.txtLineNumberCounterEnd.IDValueLock = False
        Me.txtLineNumberCounterEnd.InputPreValidation = True
        Me.txtLineNumberCounterEnd.Location = New System.Drawing.Point(341, 60)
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
        TreePopUpConstraintsPropertyStorage3.PopupConstraint = Link.Common.Controls.TreePopUpConstraintsPropertyStorage.EnumTreePopUpConstraint.AllowAll
        Me.txtLineNumberCounterEnd.TreePopUpConstraints = TreePopUpConstraintsPropertyStorage3
        Me.txtLineNumberCounterEnd.VirtualMode = True
        '
        'txtLineNumberCounterStart
        '
        Me.txtLineNumberCounterStart.AutoComplete = True
        Me.txtLineNumberCounterStart.AutoSize = False
        Appearance29.BackColor = System.Drawing.Color.Transparent
        Appearance29.BorderAlpha = Infragistics.Win.Alpha.UseAlphaLevel
        Appearance29.ThemedElementAlpha = Infragistics.Win.Alpha.UseAlphaLevel
        EditorButton16.Appearance = Appearance29
        EditorButton16.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
        EditorButton16.Key = "NonEditablePart"
        EditorButton16.Visible = False
        EditorButton16.Width = 200
        Appearance30.Image = CType(resources.GetObject("Appearance30.Image"), Object)
        Appearance30.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance30.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton17.Appearance = Appearance30
        EditorButton17.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        EditorButton17.Key = "F9"
        EditorButton17.Visible = False
        EditorButton17.Width = 14
        Appearance31.Image = CType(resources.GetObject("Appearance31.Image"), Object)
        Appearance31.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance31.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton18.Appearance = Appearance31
        EditorButton18.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        EditorButton18.Key = "F10"
        EditorButton18.Visible = False
        EditorButton18.Width = 14
        Appearance32.Image = CType(resources.GetObject("Appearance32.Image"), Object)
        Appearance32.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance32.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton19.Appearance = Appearance32
        EditorButton19.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        EditorButton19.Key = "F11"
        EditorButton19.Visible = False
        EditorButton19.Width = 14
        Appearance33.Image = CType(resources.GetObject("Appearance33.Image"), Object)
        Appearance33.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance33.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton20.Appearance = Appearance33
        EditorButton20.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        EditorButton20.Key = "F12"
        EditorButton20.Visible = False
        EditorButton20.Width = 14
        Me.txtLineNumberCounterStart.ButtonsRight.Add(EditorButton16)
        Me.txtLineNumberCounterStart.ButtonsRight.Add(EditorButton17)
        Me.txtLineNumberCounterStart.ButtonsRight.Add(EditorButton18)
        Me.txtLineNumberCounterStart.ButtonsRight.Add(EditorButton19)
        Me.txtLineNumberCounterStart.ButtonsRight.Add(EditorButton20)
        Me.txtLineNumberCounterStart.CanAddRemoveColumn = True
        Me.txtLineNumberCounterStart.Cell = Nothing
        Me.txtLineNumberCounterStart.CursorContentStyle = Link.Common.Controls.WinEditors.WinText.DropDownCursorContentStyle.None
        CustomProperties4.DataField = ""
        CustomProperties4.IsHashed = False
        CustomProperties4.IsPrimary = False
        CustomProperties4.Path = ""
        CustomProperties4.SELECT = ""
        Me.txtLineNumberCounterStart.CustomProperties = CustomProperties4
        Me.txtLineNumberCounterStart.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtLineNumberCounterStart.DragEventDataFormats = Link.Common.Controls.DragDropHandlers.DragEventDataFormats.[Default]
        Me.txtLineNumberCounterStart.DropDownCursor = Nothing
        Me.txtLineNumberCounterStart.DropDownCursorWidthIsInSyncWithModal = False
        Me.txtLineNumberCounterStart.DynamicFilter = Nothing
        Me.txtLineNumberCounterStart.ExcelTransferEnabled = True
        Me.txtLineNumberCounterStart.F9RelatedF10Filter = Nothing
        Me.txtLineNumberCounterStart.FitTextIntoColumn = False
        CommonPropertyStorage4.CanChangeColumnCollection = True
        CommonPropertyStorage4.ChildControlID = ""
        CommonPropertyStorage4.CodeField = ""
        CommonPropertyStorage4.ContextID = ""
        CommonPropertyStorage4.DisplayField = ""
        CommonPropertyStorage4.F10Caption = ""
        CommonPropertyStorage4.F9Caption = ""
        CommonPropertyStorage4.FilterList = Nothing
        CommonPropertyStorage4.HelpContextID = "None"
        CommonPropertyStorage4.IsF9EditorButtonVisible = True
        CommonPropertyStorage4.Level = -1
        CommonPropertyStorage4.m_f10 = Nothing
        CommonPropertyStorage4.NonEditablePartText = ""
        CommonPropertyStorage4.NonEditablePartWidth = 0
        CommonPropertyStorage4.ParentControlID = ""
        CommonPropertyStorage4.ParentIDColumnName = ""
        CommonPropertyStorage4.PopUpType = Link.Common.Controls.WinEditors.CommonPropertyStorage.enumPopUpType.F10
        CommonPropertyStorage4.RowsPerPage = 21
        CommonPropertyStorage4.selectedPopUp = ""
        CommonPropertyStorage4.Table = ""
        CommonPropertyStorage4.TreeViewLeafFilter = ""
        CommonPropertyStorage4.TreeViewRootFilter = ""
        Me.txtLineNumberCounterStart.GeneralProperties = CommonPropertyStorage4
        Me.txtLineNumberCounterStart.IDValue = resources.GetObject("txtLineNumberCounterStart.IDValue")
        Me.txtLineNumberCounterStart.IDValue2 = resources.GetObject("txtLineNumberCounterStart.IDValue2")
        Me.txtLineNumberCounterStart.IDValueLock = False
        Me.txtLineNumberCounterStart.InputPreValidation = True
        Me.txtLineNumberCounterStart.Location = New System.Drawing.Point(186, 60)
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
        TreePopUpConstraintsPropertyStorage4.PopupConstraint = Link.Common.Controls.TreePopUpConstraintsPropertyStorage.EnumTreePopUpConstraint.AllowAll
        Me.txtLineNumberCounterStart.TreePopUpConstraints = TreePopUpConstraintsPropertyStorage4
        Me.txtLineNumberCounterStart.VirtualMode = True
        '
        'lblTarih
        '
        Appearance34.TextHAlignAsString = "Right"
        Appearance34.TextVAlignAsString = "Middle"
        Me.lblTarih.Appearance = Appearance34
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
        'dteBasTar
        '
        Me.dteBasTar.DateTime = New Date(2013, 5, 29, 0, 0, 0, 0)
        Me.dteBasTar.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.dteBasTar.Location = New System.Drawing.Point(186, 12)
        Me.dteBasTar.Name = "dteBasTar"
        Me.dteBasTar.Size = New System.Drawing.Size(153, 21)
        Me.dteBasTar.TabIndex = 0
        Me.dteBasTar.Value = New Date(2013, 5, 29, 0, 0, 0, 0)
        '
        'dteBitTar
        '
        Me.dteBitTar.DateTime = New Date(2013, 5, 29, 0, 0, 0, 0)
        Me.dteBitTar.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.dteBitTar.Location = New System.Drawing.Point(341, 12)
        Me.dteBitTar.Name = "dteBitTar"
        Me.dteBitTar.Size = New System.Drawing.Size(153, 21)
        Me.dteBitTar.TabIndex = 1
        Me.dteBitTar.Value = New Date(2013, 5, 29, 0, 0, 0, 0)
        '
        'lblMaddeNo
        '
        Appearance35.TextHAlignAsString = "Right"
        Appearance35.TextVAlignAsString = "Middle"
        Me.lblMaddeNo.Appearance = Appearance35
        Me.lblMaddeNo.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblMaddeNo.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblMaddeNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblMaddeNo.Location = New System.Drawing.Point(13, 60)
        Me.lblMaddeNo.Name = "lblMaddeNo"
        Me.lblMaddeNo.Padding = New System.Drawing.Size(5, 0)
        Me.lblMaddeNo.Size = New System.Drawing.Size(171, 21)
        Me.lblMaddeNo.TabIndex = 37
        Me.lblMaddeNo.Text = "Başlangıç-Bitiş Madde No"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 93)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.grdListe)
        Me.SplitContainer1.Panel1.Controls.Add(Me.grdPrint)
        Me.SplitContainer1.Panel1MinSize = 100
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.grdIslem)
        Me.SplitContainer1.Panel2MinSize = 100
        Me.SplitContainer1.Size = New System.Drawing.Size(1067, 567)
        Me.SplitContainer1.SplitterDistance = 426
        Me.SplitContainer1.TabIndex = 16
        '
        'grdListe
        '
        Me.grdListe.CardViewHeader = Nothing
        Me.grdListe.DataViewMode = False
        Me.grdListe.DefaultData = Nothing
        Appearance36.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance36.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance36.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance36.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.GroupByBox.Appearance = Appearance36
        Appearance37.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListe.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance37
        Me.grdListe.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance38.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance38.BackColor2 = System.Drawing.SystemColors.Control
        Appearance38.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance38.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListe.DisplayLayout.GroupByBox.PromptAppearance = Appearance38
        Me.grdListe.DisplayLayout.MaxColScrollRegions = 1
        Me.grdListe.DisplayLayout.MaxRowScrollRegions = 1
        Appearance39.BackColor = System.Drawing.SystemColors.Window
        Appearance39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdListe.DisplayLayout.Override.ActiveCellAppearance = Appearance39
        Appearance40.BackColor = System.Drawing.SystemColors.Highlight
        Appearance40.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdListe.DisplayLayout.Override.ActiveRowAppearance = Appearance40
        Me.grdListe.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdListe.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance41.BackColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.Override.CardAreaAppearance = Appearance41
        Appearance42.BorderColor = System.Drawing.Color.Silver
        Appearance42.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdListe.DisplayLayout.Override.CellAppearance = Appearance42
        Me.grdListe.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.grdListe.DisplayLayout.Override.CellPadding = 0
        Appearance43.BackColor = System.Drawing.SystemColors.Control
        Appearance43.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance43.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance43.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance43.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.Override.GroupByRowAppearance = Appearance43
        Appearance44.TextHAlignAsString = "Left"
        Me.grdListe.DisplayLayout.Override.HeaderAppearance = Appearance44
        Me.grdListe.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance45.BackColor = System.Drawing.SystemColors.Window
        Appearance45.BorderColor = System.Drawing.Color.Silver
        Me.grdListe.DisplayLayout.Override.RowAppearance = Appearance45
        Me.grdListe.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance46.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdListe.DisplayLayout.Override.TemplateAddRowAppearance = Appearance46
        Me.grdListe.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.grdListe.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.Horizontal
        Me.grdListe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdListe.F9EditorControlCollection = Nothing
        Me.grdListe.HelpContextIDGrid = "Liste"
        Me.grdListe.keyLogSearchMode = True
        Me.grdListe.LayoutName = Nothing
        Me.grdListe.Location = New System.Drawing.Point(0, 0)
        Me.grdListe.Name = "grdListe"
        Me.grdListe.Navigator = Nothing
        Me.grdListe.PopupMenuName = ""
        Me.grdListe.RecordChecker = False
        Me.grdListe.SimpleHelp = False
        Me.grdListe.Size = New System.Drawing.Size(1067, 426)
        Me.grdListe.TabIndex = 15
        Me.grdListe.TreePropertyStorage = Nothing
        Me.grdListe.UseFixedHeaders = True
        Me.grdListe.VariableColumnList = Nothing
        '
        'grdPrint
        '
        Me.grdPrint.CardViewHeader = Nothing
        Me.grdPrint.DataViewMode = False
        Me.grdPrint.DefaultData = Nothing
        Appearance47.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance47.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance47.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance47.BorderColor = System.Drawing.SystemColors.Window
        Me.grdPrint.DisplayLayout.GroupByBox.Appearance = Appearance47
        Appearance48.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdPrint.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance48
        Me.grdPrint.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance49.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance49.BackColor2 = System.Drawing.SystemColors.Control
        Appearance49.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance49.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdPrint.DisplayLayout.GroupByBox.PromptAppearance = Appearance49
        Me.grdPrint.DisplayLayout.MaxColScrollRegions = 1
        Me.grdPrint.DisplayLayout.MaxRowScrollRegions = 1
        Appearance50.BackColor = System.Drawing.SystemColors.Window
        Appearance50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdPrint.DisplayLayout.Override.ActiveCellAppearance = Appearance50
        Appearance51.BackColor = System.Drawing.SystemColors.Highlight
        Appearance51.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdPrint.DisplayLayout.Override.ActiveRowAppearance = Appearance51
        Me.grdPrint.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdPrint.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance52.BackColor = System.Drawing.SystemColors.Window
        Me.grdPrint.DisplayLayout.Override.CardAreaAppearance = Appearance52
        Appearance53.BorderColor = System.Drawing.Color.Silver
        Appearance53.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdPrint.DisplayLayout.Override.CellAppearance = Appearance53
        Me.grdPrint.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.grdPrint.DisplayLayout.Override.CellPadding = 0
        Appearance54.BackColor = System.Drawing.SystemColors.Control
        Appearance54.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance54.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance54.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance54.BorderColor = System.Drawing.SystemColors.Window
        Me.grdPrint.DisplayLayout.Override.GroupByRowAppearance = Appearance54
        Appearance55.TextHAlignAsString = "Left"
        Me.grdPrint.DisplayLayout.Override.HeaderAppearance = Appearance55
        Me.grdPrint.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance56.BackColor = System.Drawing.SystemColors.Window
        Appearance56.BorderColor = System.Drawing.Color.Silver
        Me.grdPrint.DisplayLayout.Override.RowAppearance = Appearance56
        Me.grdPrint.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance57.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdPrint.DisplayLayout.Override.TemplateAddRowAppearance = Appearance57
        Me.grdPrint.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.grdPrint.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.Horizontal
        Me.grdPrint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdPrint.F9EditorControlCollection = Nothing
        Me.grdPrint.HelpContextIDGrid = "Liste"
        Me.grdPrint.keyLogSearchMode = True
        Me.grdPrint.LayoutName = Nothing
        Me.grdPrint.Location = New System.Drawing.Point(0, 0)
        Me.grdPrint.Name = "grdPrint"
        Me.grdPrint.Navigator = Nothing
        Me.grdPrint.PopupMenuName = ""
        Me.grdPrint.RecordChecker = False
        Me.grdPrint.SimpleHelp = False
        Me.grdPrint.Size = New System.Drawing.Size(1067, 426)
        Me.grdPrint.TabIndex = 16
        Me.grdPrint.TreePropertyStorage = Nothing
        Me.grdPrint.UseFixedHeaders = True
        Me.grdPrint.VariableColumnList = Nothing
        Me.grdPrint.Visible = False
        '
        'grdIslem
        '
        Me.grdIslem.CardViewHeader = Nothing
        Me.grdIslem.DataViewMode = False
        Me.grdIslem.DefaultData = Nothing
        Appearance58.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance58.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance58.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance58.BorderColor = System.Drawing.SystemColors.Window
        Me.grdIslem.DisplayLayout.GroupByBox.Appearance = Appearance58
        Appearance59.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdIslem.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance59
        Me.grdIslem.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance60.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance60.BackColor2 = System.Drawing.SystemColors.Control
        Appearance60.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance60.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdIslem.DisplayLayout.GroupByBox.PromptAppearance = Appearance60
        Me.grdIslem.DisplayLayout.MaxColScrollRegions = 1
        Me.grdIslem.DisplayLayout.MaxRowScrollRegions = 1
        Appearance61.BackColor = System.Drawing.SystemColors.Window
        Appearance61.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdIslem.DisplayLayout.Override.ActiveCellAppearance = Appearance61
        Appearance62.BackColor = System.Drawing.SystemColors.Highlight
        Appearance62.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdIslem.DisplayLayout.Override.ActiveRowAppearance = Appearance62
        Me.grdIslem.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdIslem.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance63.BackColor = System.Drawing.SystemColors.Window
        Me.grdIslem.DisplayLayout.Override.CardAreaAppearance = Appearance63
        Appearance64.BorderColor = System.Drawing.Color.Silver
        Appearance64.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdIslem.DisplayLayout.Override.CellAppearance = Appearance64
        Me.grdIslem.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.grdIslem.DisplayLayout.Override.CellPadding = 0
        Appearance65.BackColor = System.Drawing.SystemColors.Control
        Appearance65.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance65.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance65.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance65.BorderColor = System.Drawing.SystemColors.Window
        Me.grdIslem.DisplayLayout.Override.GroupByRowAppearance = Appearance65
        Appearance66.TextHAlignAsString = "Left"
        Me.grdIslem.DisplayLayout.Override.HeaderAppearance = Appearance66
        Me.grdIslem.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance67.BackColor = System.Drawing.SystemColors.Window
        Appearance67.BorderColor = System.Drawing.Color.Silver
        Me.grdIslem.DisplayLayout.Override.RowAppearance = Appearance67
        Me.grdIslem.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance68.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdIslem.DisplayLayout.Override.TemplateAddRowAppearance = Appearance68
        Me.grdIslem.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.grdIslem.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.Horizontal
        Me.grdIslem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdIslem.F9EditorControlCollection = Nothing
        Me.grdIslem.HelpContextIDGrid = "Liste"
        Me.grdIslem.keyLogSearchMode = True
        Me.grdIslem.LayoutName = Nothing
        Me.grdIslem.Location = New System.Drawing.Point(0, 0)
        Me.grdIslem.Name = "grdIslem"
        Me.grdIslem.Navigator = Nothing
        Me.grdIslem.PopupMenuName = ""
        Me.grdIslem.RecordChecker = False
        Me.grdIslem.SimpleHelp = False
        Me.grdIslem.Size = New System.Drawing.Size(1067, 137)
        Me.grdIslem.TabIndex = 16
        Me.grdIslem.TreePropertyStorage = Nothing
        Me.grdIslem.UseFixedHeaders = True
        Me.grdIslem.VariableColumnList = Nothing
        '
        'frmMizan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1077, 706)
        Me.Controls.Add(Me.UltraGroupBox1)
        Me.Controls.Add(Me.toolStripMain)
        Me.Name = "frmMizan"
        Me.Text = "Mizan"
        Me.toolStripMain.ResumeLayout(False)
        Me.toolStripMain.PerformLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.cboDefterDonem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAccEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAccStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLineNumberCounterEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLineNumberCounterStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dteBasTar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dteBitTar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdPrint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdIslem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
