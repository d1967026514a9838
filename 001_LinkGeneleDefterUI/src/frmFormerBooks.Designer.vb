<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFormerBooks
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFormerBooks))
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.grdListe = New Link.Common.Controls.LinkGrid
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.grdErrorList = New Link.Common.Controls.LinkGrid
        Me.toolStripEBookContent = New System.Windows.Forms.ToolStrip
        Me.toolCancel = New System.Windows.Forms.ToolStripButton
        Me.toolLoadBooks = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.toolCheckBooks = New System.Windows.Forms.ToolStripButton
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlListe = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.tabListe = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.UltraTabSharedControlsPage4 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.tabError = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.UltraTabSharedControlsPage3 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.pnlStatus = New System.Windows.Forms.Panel
        Me.statusMain = New System.Windows.Forms.StatusStrip
        Me.toolSpin = New System.Windows.Forms.ToolStripStatusLabel
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.bgCheckBooks = New System.ComponentModel.BackgroundWorker
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.grdErrorList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.toolStripEBookContent.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlListe.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.tabListe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabListe.SuspendLayout()
        CType(Me.tabError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabError.SuspendLayout()
        Me.pnlStatus.SuspendLayout()
        Me.statusMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.grdListe)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(1, 20)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(833, 212)
        '
        'grdListe
        '
        Me.grdListe.CardViewHeader = Nothing
        Me.grdListe.DataViewMode = False
        Me.grdListe.DefaultData = Nothing
        Me.grdListe.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Appearance1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance1.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.GroupByBox.Appearance = Appearance1
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListe.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance2
        Me.grdListe.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance3.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance3.BackColor2 = System.Drawing.SystemColors.Control
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListe.DisplayLayout.GroupByBox.PromptAppearance = Appearance3
        Me.grdListe.DisplayLayout.MaxColScrollRegions = 1
        Me.grdListe.DisplayLayout.MaxRowScrollRegions = 1
        Appearance4.BackColor = System.Drawing.SystemColors.Window
        Appearance4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdListe.DisplayLayout.Override.ActiveCellAppearance = Appearance4
        Appearance5.BackColor = System.Drawing.SystemColors.Highlight
        Appearance5.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdListe.DisplayLayout.Override.ActiveRowAppearance = Appearance5
        Me.grdListe.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdListe.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.Override.CardAreaAppearance = Appearance6
        Appearance7.BorderColor = System.Drawing.Color.Silver
        Appearance7.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdListe.DisplayLayout.Override.CellAppearance = Appearance7
        Me.grdListe.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.grdListe.DisplayLayout.Override.CellPadding = 0
        Appearance8.BackColor = System.Drawing.SystemColors.Control
        Appearance8.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance8.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance8.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.Override.GroupByRowAppearance = Appearance8
        Appearance9.TextHAlignAsString = "Left"
        Me.grdListe.DisplayLayout.Override.HeaderAppearance = Appearance9
        Me.grdListe.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Appearance10.BorderColor = System.Drawing.Color.Silver
        Me.grdListe.DisplayLayout.Override.RowAppearance = Appearance10
        Me.grdListe.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance11.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdListe.DisplayLayout.Override.TemplateAddRowAppearance = Appearance11
        Me.grdListe.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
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
        Me.grdListe.Size = New System.Drawing.Size(833, 212)
        Me.grdListe.TabIndex = 219
        Me.grdListe.TreePropertyStorage = Nothing
        Me.grdListe.UseFixedHeaders = True
        Me.grdListe.VariableColumnList = Nothing
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.grdErrorList)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(1, 20)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(833, 208)
        '
        'grdErrorList
        '
        Me.grdErrorList.CardViewHeader = Nothing
        Me.grdErrorList.DataViewMode = False
        Me.grdErrorList.DefaultData = Nothing
        Me.grdErrorList.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Appearance12.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance12.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance12.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance12.BorderColor = System.Drawing.SystemColors.Window
        Me.grdErrorList.DisplayLayout.GroupByBox.Appearance = Appearance12
        Appearance13.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdErrorList.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance13
        Me.grdErrorList.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance14.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance14.BackColor2 = System.Drawing.SystemColors.Control
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance14.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdErrorList.DisplayLayout.GroupByBox.PromptAppearance = Appearance14
        Me.grdErrorList.DisplayLayout.MaxColScrollRegions = 1
        Me.grdErrorList.DisplayLayout.MaxRowScrollRegions = 1
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Appearance15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdErrorList.DisplayLayout.Override.ActiveCellAppearance = Appearance15
        Appearance16.BackColor = System.Drawing.SystemColors.Highlight
        Appearance16.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdErrorList.DisplayLayout.Override.ActiveRowAppearance = Appearance16
        Me.grdErrorList.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdErrorList.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Me.grdErrorList.DisplayLayout.Override.CardAreaAppearance = Appearance17
        Appearance18.BorderColor = System.Drawing.Color.Silver
        Appearance18.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdErrorList.DisplayLayout.Override.CellAppearance = Appearance18
        Me.grdErrorList.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.grdErrorList.DisplayLayout.Override.CellPadding = 0
        Appearance19.BackColor = System.Drawing.SystemColors.Control
        Appearance19.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance19.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance19.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance19.BorderColor = System.Drawing.SystemColors.Window
        Me.grdErrorList.DisplayLayout.Override.GroupByRowAppearance = Appearance19
        Appearance20.TextHAlignAsString = "Left"
        Me.grdErrorList.DisplayLayout.Override.HeaderAppearance = Appearance20
        Me.grdErrorList.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance21.BackColor = System.Drawing.SystemColors.Window
        Appearance21.BorderColor = System.Drawing.Color.Silver
        Me.grdErrorList.DisplayLayout.Override.RowAppearance = Appearance21
        Me.grdErrorList.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance22.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdErrorList.DisplayLayout.Override.TemplateAddRowAppearance = Appearance22
        Me.grdErrorList.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.grdErrorList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdErrorList.F9EditorControlCollection = Nothing
        Me.grdErrorList.HelpContextIDGrid = "Liste"
        Me.grdErrorList.keyLogSearchMode = True
        Me.grdErrorList.LayoutName = Nothing
        Me.grdErrorList.Location = New System.Drawing.Point(0, 0)
        Me.grdErrorList.Name = "grdErrorList"
        Me.grdErrorList.Navigator = Nothing
        Me.grdErrorList.PopupMenuName = ""
        Me.grdErrorList.RecordChecker = False
        Me.grdErrorList.SimpleHelp = False
        Me.grdErrorList.Size = New System.Drawing.Size(833, 208)
        Me.grdErrorList.TabIndex = 219
        Me.grdErrorList.TreePropertyStorage = Nothing
        Me.grdErrorList.UseFixedHeaders = True
        Me.grdErrorList.VariableColumnList = Nothing
        '
        'toolStripEBookContent
        '
        Me.toolStripEBookContent.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.toolStripEBookContent.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolCancel, Me.toolLoadBooks, Me.ToolStripSeparator1, Me.toolCheckBooks})
        Me.toolStripEBookContent.Location = New System.Drawing.Point(0, 0)
        Me.toolStripEBookContent.Name = "toolStripEBookContent"
        Me.toolStripEBookContent.Size = New System.Drawing.Size(835, 31)
        Me.toolStripEBookContent.TabIndex = 218
        Me.toolStripEBookContent.Text = "ToolStrip1"
        '
        'toolCancel
        '
        Me.toolCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolCancel.Image = CType(resources.GetObject("toolCancel.Image"), System.Drawing.Image)
        Me.toolCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolCancel.Name = "toolCancel"
        Me.toolCancel.Size = New System.Drawing.Size(28, 28)
        Me.toolCancel.Text = "Durdur / Kapat"
        '
        'toolLoadBooks
        '
        Me.toolLoadBooks.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolLoadBooks.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolLoadBooks.Enabled = False
        Me.toolLoadBooks.Image = CType(resources.GetObject("toolLoadBooks.Image"), System.Drawing.Image)
        Me.toolLoadBooks.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolLoadBooks.Name = "toolLoadBooks"
        Me.toolLoadBooks.Size = New System.Drawing.Size(28, 28)
        Me.toolLoadBooks.Text = "Defterleri Yükle"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'toolCheckBooks
        '
        Me.toolCheckBooks.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolCheckBooks.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolCheckBooks.Image = My.Resources.Resources.belgeArama
        Me.toolCheckBooks.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolCheckBooks.Name = "toolCheckBooks"
        Me.toolCheckBooks.Size = New System.Drawing.Size(28, 28)
        Me.toolCheckBooks.Text = "Defter Ara"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlListe)
        Me.pnlMain.Controls.Add(Me.pnlStatus)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 31)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(835, 488)
        Me.pnlMain.TabIndex = 225
        '
        'pnlListe
        '
        Me.pnlListe.BackColor = System.Drawing.SystemColors.Control
        Me.pnlListe.Controls.Add(Me.SplitContainer1)
        Me.pnlListe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlListe.Location = New System.Drawing.Point(0, 0)
        Me.pnlListe.Name = "pnlListe"
        Me.pnlListe.Size = New System.Drawing.Size(835, 466)
        Me.pnlListe.TabIndex = 227
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tabListe)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.tabError)
        Me.SplitContainer1.Size = New System.Drawing.Size(835, 466)
        Me.SplitContainer1.SplitterDistance = 233
        Me.SplitContainer1.TabIndex = 220
        '
        'tabListe
        '
        Me.tabListe.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabListe.Controls.Add(Me.UltraTabPageControl1)
        Me.tabListe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabListe.Location = New System.Drawing.Point(0, 0)
        Me.tabListe.Name = "tabListe"
        Me.tabListe.SharedControlsPage = Me.UltraTabSharedControlsPage4
        Me.tabListe.Size = New System.Drawing.Size(835, 233)
        Me.tabListe.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.VisualStudio2005
        Me.tabListe.TabIndex = 221
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Aktarılabilecekler Listesi"
        Me.tabListe.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(833, 212)
        '
        'UltraTabSharedControlsPage4
        '
        Me.UltraTabSharedControlsPage4.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage4.Name = "UltraTabSharedControlsPage4"
        Me.UltraTabSharedControlsPage4.Size = New System.Drawing.Size(833, 212)
        '
        'tabError
        '
        Me.tabError.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.tabError.Controls.Add(Me.UltraTabPageControl2)
        Me.tabError.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabError.Location = New System.Drawing.Point(0, 0)
        Me.tabError.Name = "tabError"
        Me.tabError.SharedControlsPage = Me.UltraTabSharedControlsPage3
        Me.tabError.Size = New System.Drawing.Size(835, 229)
        Me.tabError.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.VisualStudio2005
        Me.tabError.TabIndex = 221
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "Hatalılar Listesi"
        Me.tabError.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab2})
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(833, 208)
        '
        'UltraTabSharedControlsPage3
        '
        Me.UltraTabSharedControlsPage3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage3.Name = "UltraTabSharedControlsPage3"
        Me.UltraTabSharedControlsPage3.Size = New System.Drawing.Size(833, 208)
        '
        'pnlStatus
        '
        Me.pnlStatus.Controls.Add(Me.statusMain)
        Me.pnlStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlStatus.Location = New System.Drawing.Point(0, 466)
        Me.pnlStatus.MaximumSize = New System.Drawing.Size(0, 22)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(835, 22)
        Me.pnlStatus.TabIndex = 226
        '
        'statusMain
        '
        Me.statusMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolSpin})
        Me.statusMain.Location = New System.Drawing.Point(0, 0)
        Me.statusMain.Name = "statusMain"
        Me.statusMain.Size = New System.Drawing.Size(835, 22)
        Me.statusMain.TabIndex = 2
        Me.statusMain.Text = "StatusStrip1"
        '
        'toolSpin
        '
        Me.toolSpin.Image = CType(resources.GetObject("toolSpin.Image"), System.Drawing.Image)
        Me.toolSpin.Name = "toolSpin"
        Me.toolSpin.Size = New System.Drawing.Size(16, 17)
        Me.toolSpin.Visible = False
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(1, 20)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(470, 213)
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(1, 20)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(470, 209)
        '
        'bgCheckBooks
        '
        Me.bgCheckBooks.WorkerReportsProgress = True
        Me.bgCheckBooks.WorkerSupportsCancellation = True
        '
        'frmFormerBooks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(835, 519)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.toolStripEBookContent)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmFormerBooks"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Arşivdeki Defterlerden E-Defter Durum Güncelleme Formu"
        Me.UltraTabPageControl1.ResumeLayout(False)
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        CType(Me.grdErrorList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.toolStripEBookContent.ResumeLayout(False)
        Me.toolStripEBookContent.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlListe.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.tabListe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabListe.ResumeLayout(False)
        CType(Me.tabError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabError.ResumeLayout(False)
        Me.pnlStatus.ResumeLayout(False)
        Me.pnlStatus.PerformLayout()
        Me.statusMain.ResumeLayout(False)
        Me.statusMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents toolStripEBookContent As System.Windows.Forms.ToolStrip
    Friend WithEvents toolCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolLoadBooks As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlListe As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tabListe As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabSharedControlsPage4 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabError As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents grdErrorList As Link.Common.Controls.LinkGrid
    Friend WithEvents UltraTabSharedControlsPage3 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents statusMain As System.Windows.Forms.StatusStrip
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents grdListe As Link.Common.Controls.LinkGrid
    Friend WithEvents toolCheckBooks As System.Windows.Forms.ToolStripButton
    Friend WithEvents bgCheckBooks As System.ComponentModel.BackgroundWorker
    Friend WithEvents toolSpin As System.Windows.Forms.ToolStripStatusLabel
End Class
