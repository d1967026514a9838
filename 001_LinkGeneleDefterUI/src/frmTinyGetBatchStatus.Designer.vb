Imports Link.Genel.eDefter.UI
Namespace Global.Link.Genel.eDefter.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTinyGetBatchStatus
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
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTinyGetBatchStatus))
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.grpLastCheckedDocument = New System.Windows.Forms.GroupBox()
        Me.txtRemaining = New System.Windows.Forms.Label()
        Me.txtDurumKodu = New System.Windows.Forms.Label()
        Me.txtAciklama = New System.Windows.Forms.Label()
        Me.lblGetBatchStatusTime = New Infragistics.Win.Misc.UltraLabel()
        Me.lblPackageID = New Infragistics.Win.Misc.UltraLabel()
        Me.lblDurumKodu = New Infragistics.Win.Misc.UltraLabel()
        Me.txtGetBatchStatusTime = New System.Windows.Forms.Label()
        Me.txtPackageID = New System.Windows.Forms.Label()
        Me.lblAciklama = New Infragistics.Win.Misc.UltraLabel()
        Me.lblRemaining = New Infragistics.Win.Misc.UltraLabel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.grdListe = New Link.Common.Controls.LinkGrid()
        Me.txtEntrieTypes = New System.Windows.Forms.TextBox()
        Me.txtMonths = New System.Windows.Forms.TextBox()
        Me.txtUniqueIDNumericLengths = New System.Windows.Forms.TextBox()
        Me.txtBeratEnd = New System.Windows.Forms.TextBox()
        Me.txtBeratStart = New System.Windows.Forms.TextBox()
        Me.lblEntrieTypes = New Infragistics.Win.Misc.UltraLabel()
        Me.lblUniqueIDNumericLengths = New Infragistics.Win.Misc.UltraLabel()
        Me.txtYears = New System.Windows.Forms.TextBox()
        Me.lblBeratCount = New Infragistics.Win.Misc.UltraLabel()
        Me.lblMonth = New Infragistics.Win.Misc.UltraLabel()
        Me.lblYear = New Infragistics.Win.Misc.UltraLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.toolCancel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolOk = New System.Windows.Forms.ToolStripButton()
        Me.toolExportToExcel = New System.Windows.Forms.ToolStripButton()
        Me.miniToolStrip = New System.Windows.Forms.ToolStrip()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.tbDefs = New Link.Common.Controls.WinContainers.WinTabControl()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.UltraTabPageControl2.SuspendLayout()
        Me.grpLastCheckedDocument.SuspendLayout()
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.tbDefs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbDefs.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.grpLastCheckedDocument)
        Me.UltraTabPageControl2.Controls.Add(Me.ProgressBar1)
        Me.UltraTabPageControl2.Controls.Add(Me.grdListe)
        Me.UltraTabPageControl2.Controls.Add(Me.txtEntrieTypes)
        Me.UltraTabPageControl2.Controls.Add(Me.txtMonths)
        Me.UltraTabPageControl2.Controls.Add(Me.txtUniqueIDNumericLengths)
        Me.UltraTabPageControl2.Controls.Add(Me.txtBeratEnd)
        Me.UltraTabPageControl2.Controls.Add(Me.txtBeratStart)
        Me.UltraTabPageControl2.Controls.Add(Me.lblEntrieTypes)
        Me.UltraTabPageControl2.Controls.Add(Me.lblUniqueIDNumericLengths)
        Me.UltraTabPageControl2.Controls.Add(Me.txtYears)
        Me.UltraTabPageControl2.Controls.Add(Me.lblBeratCount)
        Me.UltraTabPageControl2.Controls.Add(Me.lblMonth)
        Me.UltraTabPageControl2.Controls.Add(Me.lblYear)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(865, 403)
        '
        'grpLastCheckedDocument
        '
        Me.grpLastCheckedDocument.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLastCheckedDocument.Controls.Add(Me.txtRemaining)
        Me.grpLastCheckedDocument.Controls.Add(Me.txtDurumKodu)
        Me.grpLastCheckedDocument.Controls.Add(Me.txtAciklama)
        Me.grpLastCheckedDocument.Controls.Add(Me.lblGetBatchStatusTime)
        Me.grpLastCheckedDocument.Controls.Add(Me.lblPackageID)
        Me.grpLastCheckedDocument.Controls.Add(Me.lblDurumKodu)
        Me.grpLastCheckedDocument.Controls.Add(Me.txtGetBatchStatusTime)
        Me.grpLastCheckedDocument.Controls.Add(Me.txtPackageID)
        Me.grpLastCheckedDocument.Controls.Add(Me.lblAciklama)
        Me.grpLastCheckedDocument.Controls.Add(Me.lblRemaining)
        Me.grpLastCheckedDocument.Location = New System.Drawing.Point(297, 3)
        Me.grpLastCheckedDocument.Name = "grpLastCheckedDocument"
        Me.grpLastCheckedDocument.Size = New System.Drawing.Size(565, 123)
        Me.grpLastCheckedDocument.TabIndex = 13
        Me.grpLastCheckedDocument.TabStop = False
        Me.grpLastCheckedDocument.Text = "Kontrol Edilen Son Defter"
        '
        'txtRemaining
        '
        Me.txtRemaining.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.txtRemaining.Location = New System.Drawing.Point(104, 100)
        Me.txtRemaining.Name = "txtRemaining"
        Me.txtRemaining.Size = New System.Drawing.Size(147, 17)
        Me.txtRemaining.TabIndex = 1
        Me.txtRemaining.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDurumKodu
        '
        Me.txtDurumKodu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDurumKodu.Location = New System.Drawing.Point(104, 38)
        Me.txtDurumKodu.Name = "txtDurumKodu"
        Me.txtDurumKodu.Size = New System.Drawing.Size(455, 20)
        Me.txtDurumKodu.TabIndex = 1
        Me.txtDurumKodu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAciklama
        '
        Me.txtAciklama.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAciklama.Location = New System.Drawing.Point(104, 61)
        Me.txtAciklama.Name = "txtAciklama"
        Me.txtAciklama.Size = New System.Drawing.Size(455, 37)
        Me.txtAciklama.TabIndex = 0
        '
        'lblGetBatchStatusTime
        '
        Appearance1.TextHAlignAsString = "Right"
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblGetBatchStatusTime.Appearance = Appearance1
        Me.lblGetBatchStatusTime.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblGetBatchStatusTime.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblGetBatchStatusTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblGetBatchStatusTime.Location = New System.Drawing.Point(257, 19)
        Me.lblGetBatchStatusTime.Name = "lblGetBatchStatusTime"
        Me.lblGetBatchStatusTime.Padding = New System.Drawing.Size(5, 0)
        Me.lblGetBatchStatusTime.Size = New System.Drawing.Size(95, 17)
        Me.lblGetBatchStatusTime.TabIndex = 2
        Me.lblGetBatchStatusTime.Text = "Sorgu Süresi"
        '
        'lblPackageID
        '
        Appearance20.TextHAlignAsString = "Right"
        Appearance20.TextVAlignAsString = "Middle"
        Me.lblPackageID.Appearance = Appearance20
        Me.lblPackageID.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblPackageID.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblPackageID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblPackageID.Location = New System.Drawing.Point(6, 19)
        Me.lblPackageID.Name = "lblPackageID"
        Me.lblPackageID.Padding = New System.Drawing.Size(5, 0)
        Me.lblPackageID.Size = New System.Drawing.Size(95, 17)
        Me.lblPackageID.TabIndex = 2
        Me.lblPackageID.Text = "Paket ID"
        '
        'lblDurumKodu
        '
        Appearance2.TextHAlignAsString = "Right"
        Appearance2.TextVAlignAsString = "Middle"
        Me.lblDurumKodu.Appearance = Appearance2
        Me.lblDurumKodu.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblDurumKodu.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblDurumKodu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblDurumKodu.Location = New System.Drawing.Point(6, 38)
        Me.lblDurumKodu.Name = "lblDurumKodu"
        Me.lblDurumKodu.Padding = New System.Drawing.Size(5, 0)
        Me.lblDurumKodu.Size = New System.Drawing.Size(95, 20)
        Me.lblDurumKodu.TabIndex = 3
        Me.lblDurumKodu.Text = "Durum Kodu"
        '
        'txtGetBatchStatusTime
        '
        Me.txtGetBatchStatusTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGetBatchStatusTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.txtGetBatchStatusTime.Location = New System.Drawing.Point(355, 19)
        Me.txtGetBatchStatusTime.Name = "txtGetBatchStatusTime"
        Me.txtGetBatchStatusTime.Size = New System.Drawing.Size(204, 17)
        Me.txtGetBatchStatusTime.TabIndex = 1
        Me.txtGetBatchStatusTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPackageID
        '
        Me.txtPackageID.Location = New System.Drawing.Point(104, 19)
        Me.txtPackageID.Name = "txtPackageID"
        Me.txtPackageID.Size = New System.Drawing.Size(147, 17)
        Me.txtPackageID.TabIndex = 1
        Me.txtPackageID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAciklama
        '
        Appearance11.TextHAlignAsString = "Right"
        Appearance11.TextVAlignAsString = "Top"
        Me.lblAciklama.Appearance = Appearance11
        Me.lblAciklama.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblAciklama.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblAciklama.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblAciklama.Location = New System.Drawing.Point(6, 61)
        Me.lblAciklama.Name = "lblAciklama"
        Me.lblAciklama.Padding = New System.Drawing.Size(5, 0)
        Me.lblAciklama.Size = New System.Drawing.Size(95, 37)
        Me.lblAciklama.TabIndex = 4
        Me.lblAciklama.Text = "Açıklama"
        '
        'lblRemaining
        '
        Appearance12.TextHAlignAsString = "Right"
        Appearance12.TextVAlignAsString = "Middle"
        Me.lblRemaining.Appearance = Appearance12
        Me.lblRemaining.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblRemaining.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblRemaining.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblRemaining.Location = New System.Drawing.Point(6, 100)
        Me.lblRemaining.Name = "lblRemaining"
        Me.lblRemaining.Padding = New System.Drawing.Size(5, 0)
        Me.lblRemaining.Size = New System.Drawing.Size(95, 17)
        Me.lblRemaining.TabIndex = 5
        Me.lblRemaining.Text = "Kalan Defterler"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(4, 377)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(858, 23)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 12
        '
        'grdListe
        '
        Me.grdListe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdListe.CardViewHeader = Nothing
        Me.grdListe.DataViewMode = False
        Me.grdListe.DefaultData = Nothing
        Me.grdListe.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Appearance4.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance4.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance4.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.GroupByBox.Appearance = Appearance4
        Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListe.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance5
        Me.grdListe.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance6.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance6.BackColor2 = System.Drawing.SystemColors.Control
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance6.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListe.DisplayLayout.GroupByBox.PromptAppearance = Appearance6
        Me.grdListe.DisplayLayout.MaxColScrollRegions = 1
        Me.grdListe.DisplayLayout.MaxRowScrollRegions = 1
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Appearance7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdListe.DisplayLayout.Override.ActiveCellAppearance = Appearance7
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdListe.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.grdListe.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdListe.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdListe.DisplayLayout.Override.CellAppearance = Appearance8
        Me.grdListe.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.grdListe.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance3.TextHAlignAsString = "Left"
        Me.grdListe.DisplayLayout.Override.HeaderAppearance = Appearance3
        Me.grdListe.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.BorderColor = System.Drawing.Color.Silver
        Me.grdListe.DisplayLayout.Override.RowAppearance = Appearance9
        Me.grdListe.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance10.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdListe.DisplayLayout.Override.TemplateAddRowAppearance = Appearance10
        Me.grdListe.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.grdListe.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.grdListe.F9EditorControlCollection = Nothing
        Me.grdListe.HelpContextIDGrid = "Liste"
        Me.grdListe.keyLogSearchMode = True
        Me.grdListe.LayoutName = Nothing
        Me.grdListe.Location = New System.Drawing.Point(4, 130)
        Me.grdListe.Name = "grdListe"
        Me.grdListe.Navigator = Nothing
        Me.grdListe.PopupMenuName = ""
        Me.grdListe.RecordChecker = False
        Me.grdListe.SimpleHelp = False
        Me.grdListe.Size = New System.Drawing.Size(858, 241)
        Me.grdListe.TabIndex = 11
        Me.grdListe.TreePropertyStorage = Nothing
        Me.grdListe.UseFixedHeaders = True
        Me.grdListe.VariableColumnList = Nothing
        '
        'txtEntrieTypes
        '
        Me.txtEntrieTypes.Location = New System.Drawing.Point(146, 81)
        Me.txtEntrieTypes.Name = "txtEntrieTypes"
        Me.txtEntrieTypes.Size = New System.Drawing.Size(145, 20)
        Me.txtEntrieTypes.TabIndex = 3
        Me.txtEntrieTypes.Text = "YB,KB"
        Me.ToolTip1.SetToolTip(Me.txtEntrieTypes, "Defter tipleri virgülle ayrılacak. Ör: YB,KB")
        '
        'txtMonths
        '
        Me.txtMonths.Location = New System.Drawing.Point(146, 35)
        Me.txtMonths.Name = "txtMonths"
        Me.txtMonths.Size = New System.Drawing.Size(145, 20)
        Me.txtMonths.TabIndex = 1
        Me.txtMonths.Text = "9"
        Me.ToolTip1.SetToolTip(Me.txtMonths, "Virgülle aylar ayrılacak. Ör: 1,2,3,4,5,6,7,8,9,10,11,12")
        '
        'txtUniqueIDNumericLengths
        '
        Me.txtUniqueIDNumericLengths.Location = New System.Drawing.Point(146, 104)
        Me.txtUniqueIDNumericLengths.Name = "txtUniqueIDNumericLengths"
        Me.txtUniqueIDNumericLengths.Size = New System.Drawing.Size(145, 20)
        Me.txtUniqueIDNumericLengths.TabIndex = 4
        Me.txtUniqueIDNumericLengths.Text = "6"
        Me.ToolTip1.SetToolTip(Me.txtUniqueIDNumericLengths, "UniqueID defterde kaç hane olacak bilgisi virgülle ayrılacak. Ör: 6,4")
        '
        'txtBeratEnd
        '
        Me.txtBeratEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.txtBeratEnd.Location = New System.Drawing.Point(225, 58)
        Me.txtBeratEnd.Name = "txtBeratEnd"
        Me.txtBeratEnd.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtBeratEnd.Size = New System.Drawing.Size(66, 20)
        Me.txtBeratEnd.TabIndex = 2
        Me.txtBeratEnd.Text = "3"
        '
        'txtBeratStart
        '
        Me.txtBeratStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.txtBeratStart.Location = New System.Drawing.Point(146, 58)
        Me.txtBeratStart.Name = "txtBeratStart"
        Me.txtBeratStart.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtBeratStart.Size = New System.Drawing.Size(75, 20)
        Me.txtBeratStart.TabIndex = 2
        Me.txtBeratStart.Text = "1"
        Me.ToolTip1.SetToolTip(Me.txtBeratStart, "Sadece berat sayısı numeric olarak yazılacak. Ör: 10 (Fazla yazılırsa süre uzar.)")
        '
        'lblEntrieTypes
        '
        Appearance13.TextHAlignAsString = "Right"
        Appearance13.TextVAlignAsString = "Middle"
        Me.lblEntrieTypes.Appearance = Appearance13
        Me.lblEntrieTypes.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblEntrieTypes.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblEntrieTypes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblEntrieTypes.Location = New System.Drawing.Point(4, 80)
        Me.lblEntrieTypes.Name = "lblEntrieTypes"
        Me.lblEntrieTypes.Padding = New System.Drawing.Size(5, 0)
        Me.lblEntrieTypes.Size = New System.Drawing.Size(140, 21)
        Me.lblEntrieTypes.TabIndex = 8
        Me.lblEntrieTypes.Text = "Defter Tipleri"
        Me.ToolTip1.SetToolTip(Me.lblEntrieTypes, "Defter tipleri virgülle ayrılacak. Ör: YB,KB")
        '
        'lblUniqueIDNumericLengths
        '
        Appearance14.TextHAlignAsString = "Right"
        Appearance14.TextVAlignAsString = "Middle"
        Me.lblUniqueIDNumericLengths.Appearance = Appearance14
        Me.lblUniqueIDNumericLengths.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblUniqueIDNumericLengths.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblUniqueIDNumericLengths.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblUniqueIDNumericLengths.Location = New System.Drawing.Point(4, 103)
        Me.lblUniqueIDNumericLengths.Name = "lblUniqueIDNumericLengths"
        Me.lblUniqueIDNumericLengths.Padding = New System.Drawing.Size(5, 0)
        Me.lblUniqueIDNumericLengths.Size = New System.Drawing.Size(140, 21)
        Me.lblUniqueIDNumericLengths.TabIndex = 9
        Me.lblUniqueIDNumericLengths.Text = "UniqueID Hanesi"
        Me.ToolTip1.SetToolTip(Me.lblUniqueIDNumericLengths, "UniqueID defterde kaç hane olacak bilgisi virgülle ayrılacak. Ör: 6,4")
        '
        'txtYears
        '
        Me.txtYears.Location = New System.Drawing.Point(146, 12)
        Me.txtYears.Name = "txtYears"
        Me.txtYears.Size = New System.Drawing.Size(145, 20)
        Me.txtYears.TabIndex = 0
        Me.txtYears.Text = "2014"
        Me.ToolTip1.SetToolTip(Me.txtYears, "Virgülle yıllar ayrılacak. Ör: 2014,2015")
        '
        'lblBeratCount
        '
        Appearance15.TextHAlignAsString = "Right"
        Appearance15.TextVAlignAsString = "Middle"
        Me.lblBeratCount.Appearance = Appearance15
        Me.lblBeratCount.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblBeratCount.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblBeratCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblBeratCount.Location = New System.Drawing.Point(4, 57)
        Me.lblBeratCount.Name = "lblBeratCount"
        Me.lblBeratCount.Padding = New System.Drawing.Size(5, 0)
        Me.lblBeratCount.Size = New System.Drawing.Size(140, 21)
        Me.lblBeratCount.TabIndex = 7
        Me.lblBeratCount.Text = "Berat Aralığı"
        Me.ToolTip1.SetToolTip(Me.lblBeratCount, "Sadece berat sayısı numeric olarak yazılacak. Ör: 10")
        '
        'lblMonth
        '
        Appearance16.TextHAlignAsString = "Right"
        Appearance16.TextVAlignAsString = "Middle"
        Me.lblMonth.Appearance = Appearance16
        Me.lblMonth.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblMonth.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblMonth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblMonth.Location = New System.Drawing.Point(4, 34)
        Me.lblMonth.Name = "lblMonth"
        Me.lblMonth.Padding = New System.Drawing.Size(5, 0)
        Me.lblMonth.Size = New System.Drawing.Size(140, 21)
        Me.lblMonth.TabIndex = 6
        Me.lblMonth.Text = "Sorgulanacak Ay"
        Me.ToolTip1.SetToolTip(Me.lblMonth, "Virgülle aylar ayrılacak. Ör: 1,2,3,4,5,6,7,8,9,10,11,12")
        '
        'lblYear
        '
        Appearance17.TextHAlignAsString = "Right"
        Appearance17.TextVAlignAsString = "Middle"
        Me.lblYear.Appearance = Appearance17
        Me.lblYear.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblYear.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblYear.Location = New System.Drawing.Point(4, 11)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Padding = New System.Drawing.Size(5, 0)
        Me.lblYear.Size = New System.Drawing.Size(140, 21)
        Me.lblYear.TabIndex = 5
        Me.lblYear.Text = "Mali Yıl"
        Me.ToolTip1.SetToolTip(Me.lblYear, "Virgülle yıllar ayrılacak. Ör: 2014,2015")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolCancel, Me.ToolStripSeparator2, Me.toolOk, Me.toolExportToExcel})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.MinimumSize = New System.Drawing.Size(0, 31)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(869, 31)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'toolCancel
        '
        Me.toolCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolCancel.Image = CType(resources.GetObject("toolCancel.Image"), System.Drawing.Image)
        Me.toolCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolCancel.Name = "toolCancel"
        Me.toolCancel.Size = New System.Drawing.Size(28, 28)
        Me.toolCancel.Text = "Durdur ve Çık"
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
        Me.toolOk.Text = "Sorgula"
        '
        'toolExportToExcel
        '
        Me.toolExportToExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolExportToExcel.Image = My.Resources.Resources.icon_ms_excel
        Me.toolExportToExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolExportToExcel.Name = "toolExportToExcel"
        Me.toolExportToExcel.Size = New System.Drawing.Size(28, 28)
        Me.toolExportToExcel.Text = "Excel'e aktar"
        Me.toolExportToExcel.ToolTipText = "Excel'e aktar"
        '
        'miniToolStrip
        '
        Me.miniToolStrip.AutoSize = False
        Me.miniToolStrip.CanOverflow = False
        Me.miniToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.miniToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.miniToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.miniToolStrip.Location = New System.Drawing.Point(65, 6)
        Me.miniToolStrip.Name = "miniToolStrip"
        Me.miniToolStrip.Size = New System.Drawing.Size(450, 31)
        Me.miniToolStrip.TabIndex = 1
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(865, 403)
        '
        'tbDefs
        '
        Me.tbDefs.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tbDefs.Controls.Add(Me.UltraTabPageControl2)
        Me.tbDefs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbDefs.Location = New System.Drawing.Point(0, 31)
        Me.tbDefs.Name = "tbDefs"
        Me.tbDefs.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tbDefs.Size = New System.Drawing.Size(869, 429)
        Me.tbDefs.TabIndex = 1
        UltraTab1.Key = "Directories"
        UltraTab1.TabPage = Me.UltraTabPageControl2
        UltraTab1.Tag = "None"
        UltraTab1.Text = "GİB berat sorgulama ekranı"
        Me.tbDefs.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1})
        '
        'frmTinyGetBatchStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(869, 460)
        Me.Controls.Add(Me.tbDefs)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frmTinyGetBatchStatus"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "E-defter GetBatchStatus"
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        Me.grpLastCheckedDocument.ResumeLayout(False)
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.tbDefs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbDefs.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents toolCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolOk As System.Windows.Forms.ToolStripButton
    Friend WithEvents miniToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents lblMonth As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblYear As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tbDefs As Link.Common.Controls.WinContainers.WinTabControl
    Friend WithEvents txtMonths As System.Windows.Forms.TextBox
    Friend WithEvents txtYears As System.Windows.Forms.TextBox
    Friend WithEvents grdListe As Link.Common.Controls.LinkGrid
    Friend WithEvents txtEntrieTypes As System.Windows.Forms.TextBox
    Friend WithEvents txtBeratStart As System.Windows.Forms.TextBox
    Friend WithEvents lblEntrieTypes As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblBeratCount As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtUniqueIDNumericLengths As System.Windows.Forms.TextBox
    Friend WithEvents lblUniqueIDNumericLengths As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblPackageID As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblRemaining As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblAciklama As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblDurumKodu As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtAciklama As System.Windows.Forms.Label
    Friend WithEvents txtRemaining As System.Windows.Forms.Label
    Friend WithEvents txtPackageID As System.Windows.Forms.Label
    Friend WithEvents grpLastCheckedDocument As System.Windows.Forms.GroupBox
    Friend WithEvents txtDurumKodu As System.Windows.Forms.Label
    Friend WithEvents lblGetBatchStatusTime As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtGetBatchStatusTime As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents toolExportToExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtBeratEnd As System.Windows.Forms.TextBox
End Class
End Namespace
