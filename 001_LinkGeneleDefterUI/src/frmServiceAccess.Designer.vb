<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServiceAccess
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
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServiceAccess))
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Me.tpServices = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.grdServiceAddresses = New Link.Common.Controls.LinkGrid
        Me.toolOk = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.toolTest = New System.Windows.Forms.ToolStripButton
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.tbDefs = New Link.Common.Controls.WinContainers.WinTabControl
        Me.bgTest = New Link.Genel.eDefter.UI.frmServiceAccess.AbortableBackgroundWorker
        Me.tmrCancellation = New System.Windows.Forms.Timer(Me.components)
        Me.chkShowIPAddresses = New System.Windows.Forms.CheckBox
        Me.tpServices.SuspendLayout()
        CType(Me.grdServiceAddresses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.tbDefs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbDefs.SuspendLayout()
        Me.SuspendLayout()
        '
        'tpServices
        '
        Me.tpServices.Controls.Add(Me.grdServiceAddresses)
        Me.tpServices.Location = New System.Drawing.Point(1, 23)
        Me.tpServices.Name = "tpServices"
        Me.tpServices.Size = New System.Drawing.Size(840, 482)
        '
        'grdServiceAddresses
        '
        Me.grdServiceAddresses.CardViewHeader = Nothing
        Me.grdServiceAddresses.DataViewMode = False
        Me.grdServiceAddresses.DefaultData = Nothing
        Appearance1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance1.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.SystemColors.Window
        Me.grdServiceAddresses.DisplayLayout.GroupByBox.Appearance = Appearance1
        Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdServiceAddresses.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance5
        Me.grdServiceAddresses.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance6.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance6.BackColor2 = System.Drawing.SystemColors.Control
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance6.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdServiceAddresses.DisplayLayout.GroupByBox.PromptAppearance = Appearance6
        Me.grdServiceAddresses.DisplayLayout.MaxColScrollRegions = 1
        Me.grdServiceAddresses.DisplayLayout.MaxRowScrollRegions = 1
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Appearance7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdServiceAddresses.DisplayLayout.Override.ActiveCellAppearance = Appearance7
        Appearance8.BackColor = System.Drawing.SystemColors.Highlight
        Appearance8.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdServiceAddresses.DisplayLayout.Override.ActiveRowAppearance = Appearance8
        Me.grdServiceAddresses.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdServiceAddresses.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Me.grdServiceAddresses.DisplayLayout.Override.CardAreaAppearance = Appearance2
        Appearance3.BorderColor = System.Drawing.Color.Silver
        Appearance3.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdServiceAddresses.DisplayLayout.Override.CellAppearance = Appearance3
        Me.grdServiceAddresses.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.grdServiceAddresses.DisplayLayout.Override.CellPadding = 0
        Appearance4.BackColor = System.Drawing.SystemColors.Control
        Appearance4.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance4.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.BorderColor = System.Drawing.SystemColors.Window
        Me.grdServiceAddresses.DisplayLayout.Override.GroupByRowAppearance = Appearance4
        Appearance16.TextHAlignAsString = "Left"
        Me.grdServiceAddresses.DisplayLayout.Override.HeaderAppearance = Appearance16
        Me.grdServiceAddresses.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.BorderColor = System.Drawing.Color.Silver
        Me.grdServiceAddresses.DisplayLayout.Override.RowAppearance = Appearance17
        Me.grdServiceAddresses.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance9.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdServiceAddresses.DisplayLayout.Override.TemplateAddRowAppearance = Appearance9
        Me.grdServiceAddresses.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.grdServiceAddresses.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.grdServiceAddresses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdServiceAddresses.F9EditorControlCollection = Nothing
        Me.grdServiceAddresses.HelpContextIDGrid = "Liste"
        Me.grdServiceAddresses.keyLogSearchMode = True
        Me.grdServiceAddresses.LayoutName = Nothing
        Me.grdServiceAddresses.Location = New System.Drawing.Point(0, 0)
        Me.grdServiceAddresses.Name = "grdServiceAddresses"
        Me.grdServiceAddresses.Navigator = Nothing
        Me.grdServiceAddresses.PopupMenuName = ""
        Me.grdServiceAddresses.RecordChecker = False
        Me.grdServiceAddresses.SimpleHelp = False
        Me.grdServiceAddresses.Size = New System.Drawing.Size(840, 482)
        Me.grdServiceAddresses.TabIndex = 2
        Me.grdServiceAddresses.TreePropertyStorage = Nothing
        Me.grdServiceAddresses.UseFixedHeaders = True
        Me.grdServiceAddresses.VariableColumnList = Nothing
        '
        'toolOk
        '
        Me.toolOk.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolOk.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolOk.Image = CType(resources.GetObject("toolOk.Image"), System.Drawing.Image)
        Me.toolOk.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolOk.Name = "toolOk"
        Me.toolOk.Size = New System.Drawing.Size(28, 28)
        Me.toolOk.Text = "Tamam"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolOk, Me.toolTest})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.MinimumSize = New System.Drawing.Size(0, 31)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(844, 31)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'toolTest
        '
        Me.toolTest.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolTest.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolTest.Image = My.Resources.Online48
        Me.toolTest.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolTest.Name = "toolTest"
        Me.toolTest.Size = New System.Drawing.Size(28, 28)
        Me.toolTest.Text = "Servis Erişim Testini Başlat"
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(840, 482)
        '
        'tbDefs
        '
        Me.tbDefs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDefs.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tbDefs.Controls.Add(Me.tpServices)
        Me.tbDefs.Location = New System.Drawing.Point(0, 34)
        Me.tbDefs.Name = "tbDefs"
        Me.tbDefs.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tbDefs.Size = New System.Drawing.Size(844, 508)
        Me.tbDefs.TabIndex = 1
        UltraTab1.Key = "ServiceAccess"
        UltraTab1.TabPage = Me.tpServices
        UltraTab1.Tag = "None"
        UltraTab1.Text = "Erişilecek Servis Adresleri"
        Me.tbDefs.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1})
        '
        'bgTest
        '
        Me.bgTest.WorkerReportsProgress = True
        Me.bgTest.WorkerSupportsCancellation = True
        '
        'tmrCancellation
        '
        Me.tmrCancellation.Interval = 1000
        '
        'chkShowIPAddresses
        '
        Me.chkShowIPAddresses.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkShowIPAddresses.AutoSize = True
        Me.chkShowIPAddresses.BackColor = System.Drawing.Color.Transparent
        Me.chkShowIPAddresses.Location = New System.Drawing.Point(720, 34)
        Me.chkShowIPAddresses.Name = "chkShowIPAddresses"
        Me.chkShowIPAddresses.Size = New System.Drawing.Size(121, 17)
        Me.chkShowIPAddresses.TabIndex = 224
        Me.chkShowIPAddresses.Text = "IP Adreslerini Göster"
        Me.chkShowIPAddresses.UseVisualStyleBackColor = False
        Me.chkShowIPAddresses.Visible = False
        '
        'frmServiceAccess
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 543)
        Me.Controls.Add(Me.chkShowIPAddresses)
        Me.Controls.Add(Me.tbDefs)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(550, 400)
        Me.Name = "frmServiceAccess"
        Me.Text = "Servis Erişimi"
        Me.tpServices.ResumeLayout(False)
        CType(Me.grdServiceAddresses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.tbDefs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbDefs.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents toolOk As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tpServices As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents grdServiceAddresses As Link.Common.Controls.LinkGrid
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tbDefs As Link.Common.Controls.WinContainers.WinTabControl
    Private WithEvents bgTest As frmServiceAccess.AbortableBackgroundWorker
    Friend WithEvents tmrCancellation As System.Windows.Forms.Timer
    Friend WithEvents toolTest As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkShowIPAddresses As System.Windows.Forms.CheckBox
End Class
