<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTempDevices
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
        Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance72 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance73 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance74 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance75 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance76 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance77 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance78 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTempDevices))
        Me.spFlowStatus = New SpinProgress.SpinProgress()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.lblCardType = New System.Windows.Forms.ToolStripLabel()
        Me.cboCardType = New System.Windows.Forms.ToolStripComboBox()
        Me.toolSeperatorCardType = New System.Windows.Forms.ToolStripSeparator()
        Me.lblLibraryName = New System.Windows.Forms.ToolStripLabel()
        Me.txtLibraryName = New System.Windows.Forms.ToolStripTextBox()
        Me.toolSeperatorLibraryName = New System.Windows.Forms.ToolStripSeparator()
        Me.lblPFXPath = New System.Windows.Forms.ToolStripLabel()
        Me.txtPFXPath = New System.Windows.Forms.ToolStripTextBox()
        Me.toolSeperatorPFXPath = New System.Windows.Forms.ToolStripSeparator()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.lblMessage = New System.Windows.Forms.ToolStripLabel()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.grdDevices = New Link.Common.Controls.LinkGrid()
        Me.tmrMain = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.grdDevices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'spFlowStatus
        '
        Me.spFlowStatus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.spFlowStatus.BackColor = System.Drawing.Color.Transparent
        Me.spFlowStatus.BehindTransistionSegmentIsActive = False
        Me.spFlowStatus.Location = New System.Drawing.Point(408, 101)
        Me.spFlowStatus.Name = "spFlowStatus"
        Me.spFlowStatus.Size = New System.Drawing.Size(34, 35)
        Me.spFlowStatus.TabIndex = 224
        Me.spFlowStatus.TransistionSegment = 9
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblCardType, Me.cboCardType, Me.toolSeperatorCardType, Me.lblLibraryName, Me.txtLibraryName, Me.toolSeperatorLibraryName, Me.lblPFXPath, Me.txtPFXPath, Me.toolSeperatorPFXPath, Me.btnRefresh, Me.lblMessage})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(852, 25)
        Me.ToolStrip1.TabIndex = 225
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'lblCardType
        '
        Me.lblCardType.Font = New System.Drawing.Font("Verdana", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblCardType.Name = "lblCardType"
        Me.lblCardType.Size = New System.Drawing.Size(64, 22)
        Me.lblCardType.Text = "Kart Tipi : "
        '
        'cboCardType
        '
        Me.cboCardType.Name = "cboCardType"
        Me.cboCardType.Size = New System.Drawing.Size(121, 25)
        '
        'toolSeperatorCardType
        '
        Me.toolSeperatorCardType.Name = "toolSeperatorCardType"
        Me.toolSeperatorCardType.Size = New System.Drawing.Size(6, 25)
        '
        'lblLibraryName
        '
        Me.lblLibraryName.Font = New System.Drawing.Font("Verdana", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblLibraryName.Name = "lblLibraryName"
        Me.lblLibraryName.Size = New System.Drawing.Size(132, 22)
        Me.lblLibraryName.Text = "Kart Sürücüsünün Adı :"
        Me.lblLibraryName.ToolTipText = resources.GetString("lblLibraryName.ToolTipText")
        Me.lblLibraryName.Visible = False
        '
        'txtLibraryName
        '
        Me.txtLibraryName.Name = "txtLibraryName"
        Me.txtLibraryName.Size = New System.Drawing.Size(100, 25)
        Me.txtLibraryName.ToolTipText = resources.GetString("txtLibraryName.ToolTipText")
        Me.txtLibraryName.Visible = False
        '
        'toolSeperatorLibraryName
        '
        Me.toolSeperatorLibraryName.Name = "toolSeperatorLibraryName"
        Me.toolSeperatorLibraryName.Size = New System.Drawing.Size(6, 25)
        Me.toolSeperatorLibraryName.Visible = False
        '
        'lblPFXPath
        '
        Me.lblPFXPath.Name = "lblPFXPath"
        Me.lblPFXPath.Size = New System.Drawing.Size(68, 22)
        Me.lblPFXPath.Text = "PFX Dosya :"
        Me.lblPFXPath.ToolTipText = "Mali mühür sertifikasının yüklü olduğu PFX uzantılı dosyayı seçiniz. "
        Me.lblPFXPath.Visible = False
        '
        'txtPFXPath
        '
        Me.txtPFXPath.Name = "txtPFXPath"
        Me.txtPFXPath.Size = New System.Drawing.Size(100, 25)
        Me.txtPFXPath.ToolTipText = "Mali mühür sertifikasının yüklü olduğu PFX uzantılı dosyayı seçiniz. "
        Me.txtPFXPath.Visible = False
        '
        'toolSeperatorPFXPath
        '
        Me.toolSeperatorPFXPath.Name = "toolSeperatorPFXPath"
        Me.toolSeperatorPFXPath.Size = New System.Drawing.Size(6, 25)
        Me.toolSeperatorPFXPath.Visible = False
        '
        'btnRefresh
        '
        Me.btnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRefresh.Image = My.Resources.Resources.refresh
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(23, 22)
        Me.btnRefresh.Text = "Yenile"
        '
        'lblMessage
        '
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(0, 22)
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.grdDevices)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 25)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(852, 237)
        Me.pnlMain.TabIndex = 226
        '
        'grdDevices
        '
        Me.grdDevices.CardViewHeader = Nothing
        Me.grdDevices.DataViewMode = False
        Me.grdDevices.DefaultData = Nothing
        Appearance68.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance68.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance68.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance68.BorderColor = System.Drawing.SystemColors.Window
        Me.grdDevices.DisplayLayout.GroupByBox.Appearance = Appearance68
        Appearance69.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdDevices.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance69
        Me.grdDevices.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance70.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance70.BackColor2 = System.Drawing.SystemColors.Control
        Appearance70.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance70.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdDevices.DisplayLayout.GroupByBox.PromptAppearance = Appearance70
        Me.grdDevices.DisplayLayout.MaxColScrollRegions = 1
        Me.grdDevices.DisplayLayout.MaxRowScrollRegions = 1
        Appearance71.BackColor = System.Drawing.SystemColors.Window
        Appearance71.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdDevices.DisplayLayout.Override.ActiveCellAppearance = Appearance71
        Appearance72.BackColor = System.Drawing.SystemColors.Highlight
        Appearance72.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdDevices.DisplayLayout.Override.ActiveRowAppearance = Appearance72
        Me.grdDevices.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdDevices.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance73.BackColor = System.Drawing.SystemColors.Window
        Me.grdDevices.DisplayLayout.Override.CardAreaAppearance = Appearance73
        Appearance74.BorderColor = System.Drawing.Color.Silver
        Appearance74.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdDevices.DisplayLayout.Override.CellAppearance = Appearance74
        Me.grdDevices.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.grdDevices.DisplayLayout.Override.CellPadding = 0
        Appearance75.BackColor = System.Drawing.SystemColors.Control
        Appearance75.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance75.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance75.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance75.BorderColor = System.Drawing.SystemColors.Window
        Me.grdDevices.DisplayLayout.Override.GroupByRowAppearance = Appearance75
        Appearance76.TextHAlignAsString = "Left"
        Me.grdDevices.DisplayLayout.Override.HeaderAppearance = Appearance76
        Me.grdDevices.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance77.BackColor = System.Drawing.SystemColors.Window
        Appearance77.BorderColor = System.Drawing.Color.Silver
        Me.grdDevices.DisplayLayout.Override.RowAppearance = Appearance77
        Me.grdDevices.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance78.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdDevices.DisplayLayout.Override.TemplateAddRowAppearance = Appearance78
        Me.grdDevices.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.grdDevices.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.Horizontal
        Me.grdDevices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdDevices.F9EditorControlCollection = Nothing
        Me.grdDevices.HelpContextIDGrid = "Liste"
        Me.grdDevices.keyLogSearchMode = True
        Me.grdDevices.LayoutName = Nothing
        Me.grdDevices.Location = New System.Drawing.Point(0, 0)
        Me.grdDevices.Name = "grdDevices"
        Me.grdDevices.Navigator = Nothing
        Me.grdDevices.PopupMenuName = ""
        Me.grdDevices.RecordChecker = False
        Me.grdDevices.SimpleHelp = False
        Me.grdDevices.Size = New System.Drawing.Size(852, 237)
        Me.grdDevices.TabIndex = 3
        Me.grdDevices.TreePropertyStorage = Nothing
        Me.grdDevices.UseFixedHeaders = True
        Me.grdDevices.VariableColumnList = Nothing
        '
        'tmrMain
        '
        '
        'frmTempDevices
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(852, 262)
        Me.Controls.Add(Me.spFlowStatus)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(450, 300)
        Me.Name = "frmTempDevices"
        Me.Text = "Cihazlar"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        CType(Me.grdDevices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents spFlowStatus As SpinProgress.SpinProgress
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents lblCardType As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboCardType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents toolSeperatorCardType As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblLibraryName As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtLibraryName As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents toolSeperatorLibraryName As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblPFXPath As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtPFXPath As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents toolSeperatorPFXPath As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents grdDevices As Link.Common.Controls.LinkGrid
    Friend WithEvents lblMessage As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tmrMain As System.Windows.Forms.Timer
End Class
