Imports Link.Genel.eDefter.UI
Imports Infragistics.Win.UltraWinGrid

Namespace Global.Link.Genel.eDefter.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJournal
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
        Dim Appearance95 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance
        Dim Appearance98 As Infragistics.Win.Appearance
        Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance89 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance92 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Appearance17 = New Infragistics.Win.Appearance()
        Appearance98 = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJournal))
        Me.UltraGroupBox1 = New Link.Common.Controls.WinContainers.WinGroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grdListe = New Link.Common.Controls.LinkGrid()
        Me.toolStripMain = New System.Windows.Forms.ToolStrip()
        Me.toolDropDownDefter = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuToolDefterOnayla = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolDefterKaydet = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolDefterSil = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuToolBeratKaydet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolBeratKaydetWithTS = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolBeratGonder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolBeratIndir = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolBeratSil = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolExportToExcel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.toolRefresh = New System.Windows.Forms.ToolStripButton()
        Me.dteBasTar = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.dteBitTar = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.cboDefterDonem = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.chkShowInvalidrowsOnly = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.toolStripMain.SuspendLayout()
        CType(Me.dteBasTar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dteBitTar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDefterDonem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkShowInvalidrowsOnly, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.Panel1.Controls.Add(Me.grdListe)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1078, 498)
        Me.Panel1.TabIndex = 126
        '
        'grdListe
        '
        Me.grdListe.CardViewHeader = Nothing
        Me.grdListe.DataViewMode = False
        Me.grdListe.DefaultData = Nothing
        Appearance95.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance95.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance95.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance95.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.GroupByBox.Appearance = Appearance95
        Appearance88.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListe.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance88
        Me.grdListe.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance89.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance89.BackColor2 = System.Drawing.SystemColors.Control
        Appearance89.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance89.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListe.DisplayLayout.GroupByBox.PromptAppearance = Appearance89
        Me.grdListe.DisplayLayout.MaxColScrollRegions = 1
        Me.grdListe.DisplayLayout.MaxRowScrollRegions = 1
        Appearance92.BackColor = System.Drawing.SystemColors.Window
        Appearance92.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdListe.DisplayLayout.Override.ActiveCellAppearance = Appearance92
        Appearance4.BackColor = System.Drawing.SystemColors.Highlight
        Appearance4.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdListe.DisplayLayout.Override.ActiveRowAppearance = Appearance4
        Me.grdListe.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdListe.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance14.BackColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.Override.CardAreaAppearance = Appearance14
        Appearance18.BorderColor = System.Drawing.Color.Silver
        Appearance18.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdListe.DisplayLayout.Override.CellAppearance = Appearance18
        Me.grdListe.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdListe.DisplayLayout.Override.CellPadding = 0
        Appearance30.BackColor = System.Drawing.SystemColors.Control
        Appearance30.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance30.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance30.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance30.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.Override.GroupByRowAppearance = Appearance30
        Appearance29.TextHAlignAsString = "Left"
        Me.grdListe.DisplayLayout.Override.HeaderAppearance = Appearance29
        Me.grdListe.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.BorderColor = System.Drawing.Color.Silver
        Me.grdListe.DisplayLayout.Override.RowAppearance = Appearance17
        Me.grdListe.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance98.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdListe.DisplayLayout.Override.TemplateAddRowAppearance = Appearance98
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
        Me.grdListe.Size = New System.Drawing.Size(1078, 498)
        Me.grdListe.TabIndex = 13
        Me.grdListe.TreePropertyStorage = Nothing
        Me.grdListe.UseFixedHeaders = True
        Me.grdListe.VariableColumnList = Nothing
        '
        'toolStripMain
        '
        Me.toolStripMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.toolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolDropDownDefter, Me.ToolStripSeparator1, Me.ToolStripDropDownButton1, Me.ToolStripSeparator2, Me.toolExportToExcel, Me.ToolStripLabel2, Me.ToolStripLabel1, Me.toolRefresh})
        Me.toolStripMain.Location = New System.Drawing.Point(0, 0)
        Me.toolStripMain.Name = "toolStripMain"
        Me.toolStripMain.Size = New System.Drawing.Size(1082, 39)
        Me.toolStripMain.TabIndex = 216
        Me.toolStripMain.Text = "ToolStrip1"
        '
        'toolDropDownDefter
        '
        Me.toolDropDownDefter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolDropDownDefter.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolDefterOnayla, Me.mnuToolDefterKaydet, Me.ToolStripMenuItem1, Me.mnuToolDefterSil})
        Me.toolDropDownDefter.Image = My.Resources.Resources.defter
        Me.toolDropDownDefter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolDropDownDefter.Name = "toolDropDownDefter"
        Me.toolDropDownDefter.Size = New System.Drawing.Size(45, 36)
        Me.toolDropDownDefter.Text = "Yevmiye defteri işlemleri"
        Me.toolDropDownDefter.ToolTipText = "Yevmiye defteri işlemleri"
        '
        'mnuToolDefterOnayla
        '
        Me.mnuToolDefterOnayla.Image = My.Resources.Resources.onayla
        Me.mnuToolDefterOnayla.Name = "mnuToolDefterOnayla"
        Me.mnuToolDefterOnayla.Size = New System.Drawing.Size(111, 22)
        Me.mnuToolDefterOnayla.Text = "Onayla"
        '
        'mnuToolDefterKaydet
        '
        Me.mnuToolDefterKaydet.Image = My.Resources.Resources.Save
        Me.mnuToolDefterKaydet.Name = "mnuToolDefterKaydet"
        Me.mnuToolDefterKaydet.Size = New System.Drawing.Size(111, 22)
        Me.mnuToolDefterKaydet.Text = "Kaydet"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(108, 6)
        '
        'mnuToolDefterSil
        '
        Me.mnuToolDefterSil.Image = My.Resources.Resources.Delete
        Me.mnuToolDefterSil.Name = "mnuToolDefterSil"
        Me.mnuToolDefterSil.Size = New System.Drawing.Size(111, 22)
        Me.mnuToolDefterSil.Text = "Sil"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolBeratKaydet, Me.mnuToolBeratKaydetWithTS, Me.ToolStripMenuItem2, Me.mnuToolBeratGonder, Me.mnuToolBeratIndir, Me.ToolStripMenuItem3, Me.mnuToolBeratSil})
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.beratL
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(45, 36)
        Me.ToolStripDropDownButton1.Text = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.ToolTipText = "Yevmiye beratı işlemleri"
        '
        'mnuToolBeratKaydet
        '
        Me.mnuToolBeratKaydet.Image = My.Resources.Resources.Save
        Me.mnuToolBeratKaydet.Name = "mnuToolBeratKaydet"
        Me.mnuToolBeratKaydet.Size = New System.Drawing.Size(214, 22)
        Me.mnuToolBeratKaydet.Text = "Kaydet"
        '
        'mnuToolBeratKaydetWithTS
        '
        Me.mnuToolBeratKaydetWithTS.Image = CType(resources.GetObject("mnuToolBeratKaydetWithTS.Image"), System.Drawing.Image)
        Me.mnuToolBeratKaydetWithTS.Name = "mnuToolBeratKaydetWithTS"
        Me.mnuToolBeratKaydetWithTS.Size = New System.Drawing.Size(214, 22)
        Me.mnuToolBeratKaydetWithTS.Text = "Zaman Damgasıyla Kaydet"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(211, 6)
        '
        'mnuToolBeratGonder
        '
        Me.mnuToolBeratGonder.Image = My.Resources.Resources.zippedFile
        Me.mnuToolBeratGonder.Name = "mnuToolBeratGonder"
        Me.mnuToolBeratGonder.Size = New System.Drawing.Size(214, 22)
        Me.mnuToolBeratGonder.Text = "Berat Gönder"
        '
        'mnuToolBeratIndir
        '
        Me.mnuToolBeratIndir.Image = My.Resources.Resources.SUNUCU
        Me.mnuToolBeratIndir.Name = "mnuToolBeratIndir"
        Me.mnuToolBeratIndir.Size = New System.Drawing.Size(214, 22)
        Me.mnuToolBeratIndir.Text = "Berat İndir"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(211, 6)
        '
        'mnuToolBeratSil
        '
        Me.mnuToolBeratSil.Image = My.Resources.Resources.Delete
        Me.mnuToolBeratSil.Name = "mnuToolBeratSil"
        Me.mnuToolBeratSil.Size = New System.Drawing.Size(214, 22)
        Me.mnuToolBeratSil.Text = "Sil"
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
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.AutoSize = False
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(220, 36)
        Me.ToolStripLabel2.Text = "E-Defter Dönemi"
        Me.ToolStripLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.AutoSize = False
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(340, 36)
        Me.ToolStripLabel1.Text = "Başlangıç - Bitiş Tarihi"
        Me.ToolStripLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripLabel1.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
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
        'dteBasTar
        '
        Me.dteBasTar.DateTime = New Date(2012, 1, 4, 0, 0, 0, 0)
        Me.dteBasTar.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.dteBasTar.Location = New System.Drawing.Point(457, 10)
        Me.dteBasTar.Name = "dteBasTar"
        Me.dteBasTar.Size = New System.Drawing.Size(100, 21)
        Me.dteBasTar.TabIndex = 1
        Me.dteBasTar.Value = New Date(2012, 1, 4, 0, 0, 0, 0)
        '
        'dteBitTar
        '
        Me.dteBitTar.DateTime = New Date(2012, 1, 4, 0, 0, 0, 0)
        Me.dteBitTar.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.dteBitTar.Location = New System.Drawing.Point(560, 10)
        Me.dteBitTar.Name = "dteBitTar"
        Me.dteBitTar.Size = New System.Drawing.Size(100, 21)
        Me.dteBitTar.TabIndex = 2
        Me.dteBitTar.Value = New Date(2012, 1, 4, 0, 0, 0, 0)
        '
        'cboDefterDonem
        '
        Me.cboDefterDonem.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cboDefterDonem.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboDefterDonem.Location = New System.Drawing.Point(245, 10)
        Me.cboDefterDonem.Name = "cboDefterDonem"
        Me.cboDefterDonem.Size = New System.Drawing.Size(117, 21)
        Me.cboDefterDonem.TabIndex = 217
        '
        'chkShowInvalidrowsOnly
        '
        Me.chkShowInvalidrowsOnly.BackColor = System.Drawing.Color.Transparent
        Me.chkShowInvalidrowsOnly.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkShowInvalidrowsOnly.Location = New System.Drawing.Point(677, 11)
        Me.chkShowInvalidrowsOnly.Name = "chkShowInvalidrowsOnly"
        Me.chkShowInvalidrowsOnly.Size = New System.Drawing.Size(191, 20)
        Me.chkShowInvalidrowsOnly.TabIndex = 218
        Me.chkShowInvalidrowsOnly.Text = "Sadece hatalı kayıtlar listelensin"
        Me.chkShowInvalidrowsOnly.Visible = False
        '
        'frmJournal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1082, 541)
        Me.Controls.Add(Me.chkShowInvalidrowsOnly)
        Me.Controls.Add(Me.cboDefterDonem)
        Me.Controls.Add(Me.dteBitTar)
        Me.Controls.Add(Me.dteBasTar)
        Me.Controls.Add(Me.UltraGroupBox1)
        Me.Controls.Add(Me.toolStripMain)
        Me.Name = "frmJournal"
        Me.Text = WINDOW_TEXT
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.toolStripMain.ResumeLayout(False)
        Me.toolStripMain.PerformLayout()
        CType(Me.dteBasTar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dteBitTar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDefterDonem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkShowInvalidrowsOnly, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UltraGroupBox1 As Link.Common.Controls.WinContainers.WinGroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grdListe As Link.Common.Controls.LinkGrid
    Friend WithEvents toolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents dteBasTar As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents dteBitTar As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents toolRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboDefterDonem As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents toolDropDownDefter As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuToolDefterKaydet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolDefterSil As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolDefterOnayla As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuToolBeratKaydet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolBeratSil As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolBeratKaydetWithTS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolBeratGonder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolBeratIndir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkShowInvalidrowsOnly As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents toolExportToExcel As System.Windows.Forms.ToolStripButton
End Class
End Namespace
