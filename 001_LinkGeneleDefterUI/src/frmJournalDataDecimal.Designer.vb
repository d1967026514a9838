<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJournalDataDecimal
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
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Appearance3 = New Infragistics.Win.Appearance()
        Appearance6 = New Infragistics.Win.Appearance()
        Appearance7 = New Infragistics.Win.Appearance()
        Dim ComponentResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJournalDataDecimal))
        Me.UltraGroupBox1 = New Link.Common.Controls.WinContainers.WinGroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.grdListe = New Link.Common.Controls.LinkGrid()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblJournalDataDecimal = New Infragistics.Win.Misc.UltraLabel()
        Me.toolStripMain = New System.Windows.Forms.ToolStrip()
        Me.toolExportToExcel = New System.Windows.Forms.ToolStripButton()
        Me.toolClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolOk = New System.Windows.Forms.ToolStripButton()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.toolStripMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.Panel2)
        Me.UltraGroupBox1.Controls.Add(Me.Panel1)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.HelpContextID = "None"
        Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 31)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(465, 315)
        Me.UltraGroupBox1.TabIndex = 3
        Me.UltraGroupBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.grdListe)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(2, 51)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(461, 262)
        Me.Panel2.TabIndex = 127
        '
        'grdListe
        '
        Me.grdListe.CardViewHeader = Nothing
        Me.grdListe.DataViewMode = False
        Me.grdListe.DefaultData = Nothing
        Appearance20.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance20.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance20.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.GroupByBox.Appearance = Appearance20
        Appearance1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListe.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance1
        Me.grdListe.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance2.BackColor2 = System.Drawing.SystemColors.Control
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListe.DisplayLayout.GroupByBox.PromptAppearance = Appearance2
        Me.grdListe.DisplayLayout.MaxColScrollRegions = 1
        Me.grdListe.DisplayLayout.MaxRowScrollRegions = 1
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Appearance8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdListe.DisplayLayout.Override.ActiveCellAppearance = Appearance8
        Appearance14.BackColor = System.Drawing.SystemColors.Highlight
        Appearance14.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdListe.DisplayLayout.Override.ActiveRowAppearance = Appearance14
        Me.grdListe.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdListe.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.Override.CardAreaAppearance = Appearance10
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Appearance11.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdListe.DisplayLayout.Override.CellAppearance = Appearance11
        Me.grdListe.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.grdListe.DisplayLayout.Override.CellPadding = 0
        Appearance4.BackColor = System.Drawing.SystemColors.Control
        Appearance4.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance4.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.Override.GroupByRowAppearance = Appearance4
        Appearance5.TextHAlignAsString = "Left"
        Me.grdListe.DisplayLayout.Override.HeaderAppearance = Appearance5
        Me.grdListe.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.BorderColor = System.Drawing.Color.Silver
        Me.grdListe.DisplayLayout.Override.RowAppearance = Appearance3
        Me.grdListe.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance6.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdListe.DisplayLayout.Override.TemplateAddRowAppearance = Appearance6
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
        Me.grdListe.Size = New System.Drawing.Size(461, 262)
        Me.grdListe.TabIndex = 15
        Me.grdListe.TreePropertyStorage = Nothing
        Me.grdListe.UseFixedHeaders = True
        Me.grdListe.VariableColumnList = Nothing
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.lblJournalDataDecimal)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(461, 49)
        Me.Panel1.TabIndex = 126
        '
        'lblJournalDataDecimal
        '
        Appearance7.FontData.BoldAsString = "True"
        Appearance7.TextHAlignAsString = "Center"
        Appearance7.TextVAlignAsString = "Middle"
        Me.lblJournalDataDecimal.Appearance = Appearance7
        Me.lblJournalDataDecimal.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblJournalDataDecimal.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblJournalDataDecimal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblJournalDataDecimal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblJournalDataDecimal.Location = New System.Drawing.Point(0, 0)
        Me.lblJournalDataDecimal.Name = "lblJournalDataDecimal"
        Me.lblJournalDataDecimal.Padding = New System.Drawing.Size(5, 0)
        Me.lblJournalDataDecimal.Size = New System.Drawing.Size(461, 49)
        Me.lblJournalDataDecimal.TabIndex = 16
        Me.lblJournalDataDecimal.Text = "Bu ayki yevmiye kayıtlarınıza ait 'Tutar' alanları içerisinde kuruş hanesi '2' den" &
    " büyük kayıtlar yer almaktadır." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "İşleme devam etmek iç" &
    "in bu kayıtlardaki kuruş hanelerini '2' ile kısıtlayınız."
        '
        'toolStripMain
        '
        Me.toolStripMain.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.toolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolExportToExcel, Me.toolClose, Me.ToolStripSeparator1, Me.toolOk})
        Me.toolStripMain.Location = New System.Drawing.Point(0, 0)
        Me.toolStripMain.Name = "toolStripMain"
        Me.toolStripMain.Size = New System.Drawing.Size(465, 31)
        Me.toolStripMain.TabIndex = 216
        Me.toolStripMain.Text = "ToolStrip1"
        '
        'toolExportToExcel
        '
        Me.toolExportToExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolExportToExcel.Image = Global.Link.Genel.eDefter.UI.My.Resources.Resources.icon_ms_excel
        Me.toolExportToExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolExportToExcel.Name = "toolExportToExcel"
        Me.toolExportToExcel.Size = New System.Drawing.Size(28, 28)
        Me.toolExportToExcel.ToolTipText = "Excel'e aktar"
        '
        'toolClose
        '
        Me.toolClose.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolClose.Image = Global.Link.Genel.eDefter.UI.My.Resources.Resources.CloseForm
        Me.toolClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolClose.Name = "toolClose"
        Me.toolClose.Size = New System.Drawing.Size(28, 28)
        Me.toolClose.Text = "Kapat"
        Me.toolClose.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        Me.ToolStripSeparator1.Visible = False
        '
        'toolOk
        '
        Me.toolOk.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolOk.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolOk.Image = CType(ComponentResourceManager.GetObject("toolOk.Image"), System.Drawing.Image)
        Me.toolOk.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolOk.Name = "toolOk"
        Me.toolOk.Size = New System.Drawing.Size(28, 28)
        Me.toolOk.Text = "Tamam"
        '
        'frmJournalDataDecimal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(465, 346)
        Me.Controls.Add(Me.UltraGroupBox1)
        Me.Controls.Add(Me.toolStripMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmJournalDataDecimal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Yevmiye Kayıtları - Kuruş Farkı Ekranı"
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.toolStripMain.ResumeLayout(False)
        Me.toolStripMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UltraGroupBox1 As Link.Common.Controls.WinContainers.WinGroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents toolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents grdListe As Link.Common.Controls.LinkGrid
    Friend WithEvents toolExportToExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolOk As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblJournalDataDecimal As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
End Class
