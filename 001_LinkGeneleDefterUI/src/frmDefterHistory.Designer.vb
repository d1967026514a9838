<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefterHistory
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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraGroupBox1 = New Link.Common.Controls.WinContainers.WinGroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grdListe = New Link.Common.Controls.LinkGrid()
        Me.cntxDefter = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.toolBeratDurumSorgulaGIB = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolGIBOnayliBeratIndir = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolEDRBeratDurumSorgulaGIB = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolLateSendToCloud_Individually = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolEDRDownloadFromCloud = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolYevmiyeMizanAktar = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolEDRMizanKontrol = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMain = New System.Windows.Forms.ToolStrip()
        Me.toolRefresh = New System.Windows.Forms.ToolStripButton()
        Me.toolFormerBooks = New System.Windows.Forms.ToolStripButton()
        Me.toolLateSendToCloud = New System.Windows.Forms.ToolStripButton()
        Me.toolDownloadAllFromCloud = New System.Windows.Forms.ToolStripButton()
        Me.toolExportToExcel = New System.Windows.Forms.ToolStripButton()
        Me.bgWorker = New System.ComponentModel.BackgroundWorker()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cntxDefter.SuspendLayout()
        Me.toolStripMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.Panel1)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.HelpContextID = "None"
        Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 39)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(853, 478)
        Me.UltraGroupBox1.TabIndex = 3
        Me.UltraGroupBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.grdListe)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(849, 474)
        Me.Panel1.TabIndex = 126
        '
        'grdListe
        '
        Me.grdListe.CardViewHeader = Nothing
        Me.grdListe.ContextMenuStrip = Me.cntxDefter
        Me.grdListe.DataViewMode = False
        Me.grdListe.DefaultData = Nothing
        Appearance1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance1.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.GroupByBox.Appearance = Appearance1
        Appearance11.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListe.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance11
        Me.grdListe.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance10.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance10.BackColor2 = System.Drawing.SystemColors.Control
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance10.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListe.DisplayLayout.GroupByBox.PromptAppearance = Appearance10
        Me.grdListe.DisplayLayout.MaxColScrollRegions = 1
        Me.grdListe.DisplayLayout.MaxRowScrollRegions = 1
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Appearance7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdListe.DisplayLayout.Override.ActiveCellAppearance = Appearance7
        Appearance12.BackColor = System.Drawing.SystemColors.Highlight
        Appearance12.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdListe.DisplayLayout.Override.ActiveRowAppearance = Appearance12
        Me.grdListe.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdListe.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance4.BorderColor = System.Drawing.Color.Silver
        Appearance4.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdListe.DisplayLayout.Override.CellAppearance = Appearance4
        Me.grdListe.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdListe.DisplayLayout.Override.CellPadding = 0
        Appearance18.BackColor = System.Drawing.SystemColors.Control
        Appearance18.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance18.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance18.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.Override.GroupByRowAppearance = Appearance18
        Appearance14.TextHAlignAsString = "Left"
        Me.grdListe.DisplayLayout.Override.HeaderAppearance = Appearance14
        Me.grdListe.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.BorderColor = System.Drawing.Color.Silver
        Me.grdListe.DisplayLayout.Override.RowAppearance = Appearance5
        Me.grdListe.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance9.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdListe.DisplayLayout.Override.TemplateAddRowAppearance = Appearance9
        Me.grdListe.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.grdListe.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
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
        Me.grdListe.Size = New System.Drawing.Size(849, 474)
        Me.grdListe.TabIndex = 13
        Me.grdListe.TreePropertyStorage = Nothing
        Me.grdListe.UseFixedHeaders = True
        Me.grdListe.VariableColumnList = Nothing
        '
        'cntxDefter
        '
        Me.cntxDefter.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolBeratDurumSorgulaGIB, Me.toolGIBOnayliBeratIndir, Me.toolEDRBeratDurumSorgulaGIB, Me.toolLateSendToCloud_Individually, Me.toolEDRDownloadFromCloud, Me.toolYevmiyeMizanAktar, Me.toolEDRMizanKontrol})
        Me.cntxDefter.Name = "cntxDefterDurum"
        Me.cntxDefter.Size = New System.Drawing.Size(350, 180)
        Me.cntxDefter.Text = "Defter İşlemleri"
        '
        'toolBeratDurumSorgulaGIB
        '
        Me.toolBeratDurumSorgulaGIB.Name = "toolBeratDurumSorgulaGIB"
        Me.toolBeratDurumSorgulaGIB.Size = New System.Drawing.Size(349, 22)
        Me.toolBeratDurumSorgulaGIB.Text = "GİB'den Berat Durum Sorgula"
        '
        'toolGIBOnayliBeratIndir
        '
        Me.toolGIBOnayliBeratIndir.Name = "toolGIBOnayliBeratIndir"
        Me.toolGIBOnayliBeratIndir.Size = New System.Drawing.Size(349, 22)
        Me.toolGIBOnayliBeratIndir.Text = "GİB'den Onaylı Beratı İndir"
        '
        'toolEDRBeratDurumSorgulaGIB
        '
        Me.toolEDRBeratDurumSorgulaGIB.Name = "toolEDRBeratDurumSorgulaGIB"
        Me.toolEDRBeratDurumSorgulaGIB.Size = New System.Drawing.Size(349, 22)
        Me.toolEDRBeratDurumSorgulaGIB.Text = "GİB'den Defter Rapor Beratı Durumu Sorgula"
        '
        'toolLateSendToCloud_Individually
        '
        Me.toolLateSendToCloud_Individually.Name = "toolLateSendToCloud_Individually"
        Me.toolLateSendToCloud_Individually.Size = New System.Drawing.Size(349, 22)
        Me.toolLateSendToCloud_Individually.Text = "Defter Saklama Hizmeti'ne Yükle"
        Me.toolLateSendToCloud_Individually.Visible = False
        '
        'toolEDRDownloadFromCloud
        '
        Me.toolEDRDownloadFromCloud.Name = "toolEDRDownloadFromCloud"
        Me.toolEDRDownloadFromCloud.Size = New System.Drawing.Size(349, 22)
        Me.toolEDRDownloadFromCloud.Text = "Defter Saklama Hizmeti'den Defter Rapor Beratı İndir"
        Me.toolEDRDownloadFromCloud.Visible = False
        '
        'toolYevmiyeMizanAktar
        '
        Me.toolYevmiyeMizanAktar.Name = "toolYevmiyeMizanAktar"
        Me.toolYevmiyeMizanAktar.Size = New System.Drawing.Size(349, 22)
        Me.toolYevmiyeMizanAktar.Text = "Mizan Aktar"
        Me.toolYevmiyeMizanAktar.Visible = False
        '
        'toolEDRMizanKontrol
        '
        Me.toolEDRMizanKontrol.Name = "toolEDRMizanKontrol"
        Me.toolEDRMizanKontrol.Size = New System.Drawing.Size(349, 22)
        Me.toolEDRMizanKontrol.Text = "Defter Rapor Beratı - Mizan Kontrolü"
        '
        'toolStripMain
        '
        Me.toolStripMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.toolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolRefresh, Me.toolFormerBooks, Me.toolLateSendToCloud, Me.toolDownloadAllFromCloud, Me.toolExportToExcel})
        Me.toolStripMain.Location = New System.Drawing.Point(0, 0)
        Me.toolStripMain.Name = "toolStripMain"
        Me.toolStripMain.Size = New System.Drawing.Size(853, 39)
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
        'toolFormerBooks
        '
        Me.toolFormerBooks.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolFormerBooks.Image = My.Resources.Resources.archiveadd
        Me.toolFormerBooks.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolFormerBooks.Name = "toolFormerBooks"
        Me.toolFormerBooks.Size = New System.Drawing.Size(36, 36)
        Me.toolFormerBooks.Text = "ToolStripButton1"
        Me.toolFormerBooks.ToolTipText = "Daha Önce Oluşturulan Deftrerleri Aktar"
        Me.toolFormerBooks.Visible = False
        '
        'toolLateSendToCloud
        '
        Me.toolLateSendToCloud.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolLateSendToCloud.Image = My.Resources.Resources.cloud_upload
        Me.toolLateSendToCloud.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolLateSendToCloud.Name = "toolLateSendToCloud"
        Me.toolLateSendToCloud.Size = New System.Drawing.Size(36, 36)
        Me.toolLateSendToCloud.Text = "Buluta Yükle"
        Me.toolLateSendToCloud.ToolTipText = "Buluta Yükle"
        Me.toolLateSendToCloud.Visible = False
        '
        'toolDownloadAllFromCloud
        '
        Me.toolDownloadAllFromCloud.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolDownloadAllFromCloud.Image = My.Resources.Resources.cloud_download
        Me.toolDownloadAllFromCloud.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolDownloadAllFromCloud.Name = "toolDownloadAllFromCloud"
        Me.toolDownloadAllFromCloud.Size = New System.Drawing.Size(36, 36)
        Me.toolDownloadAllFromCloud.Text = "Tümünü Buluttan İndir"
        Me.toolDownloadAllFromCloud.ToolTipText = "Tümünü Buluttan İndir"
        Me.toolDownloadAllFromCloud.Visible = False
        '
        'toolExportToExcel
        '
        Me.toolExportToExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolExportToExcel.Image = My.Resources.Resources.icon_ms_excel
        Me.toolExportToExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolExportToExcel.Name = "toolExportToExcel"
        Me.toolExportToExcel.Size = New System.Drawing.Size(36, 36)
        Me.toolExportToExcel.Text = "Excel'e aktar"
        Me.toolExportToExcel.ToolTipText = "Excel'e aktar"
        '
        'frmDefterHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(853, 517)
        Me.Controls.Add(Me.UltraGroupBox1)
        Me.Controls.Add(Me.toolStripMain)
        Me.Name = "frmDefterHistory"
        Me.Text = WINDOW_TEXT
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cntxDefter.ResumeLayout(False)
        Me.toolStripMain.ResumeLayout(False)
        Me.toolStripMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UltraGroupBox1 As Link.Common.Controls.WinContainers.WinGroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grdListe As Link.Common.Controls.LinkGrid
    Friend WithEvents toolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents toolRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolFormerBooks As System.Windows.Forms.ToolStripButton
    Friend WithEvents cntxDefter As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents toolBeratDurumSorgulaGIB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolLateSendToCloud As System.Windows.Forms.ToolStripButton
    Friend WithEvents bgWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents toolDownloadAllFromCloud As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolExportToExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolGIBOnayliBeratIndir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolLateSendToCloud_Individually As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolEDRBeratDurumSorgulaGIB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolYevmiyeMizanAktar As ToolStripMenuItem
    Friend WithEvents toolEDRMizanKontrol As ToolStripMenuItem
    Friend WithEvents toolEDRDownloadFromCloud As ToolStripMenuItem
End Class
