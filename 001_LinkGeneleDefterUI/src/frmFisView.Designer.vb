<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFisView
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
        Dim EditorButton6 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("NonEditablePart")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim EditorButton7 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F9")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim EditorButton8 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F10")
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim EditorButton9 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F11")
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim EditorButton10 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F12")
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PropertyStorage1 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage
        Dim CommonPropertyStorage2 As Link.Common.Controls.WinEditors.CommonPropertyStorage = New Link.Common.Controls.WinEditors.CommonPropertyStorage
        Dim TreePopUpConstraintsPropertyStorage2 As Link.Common.Controls.TreePopUpConstraintsPropertyStorage = New Link.Common.Controls.TreePopUpConstraintsPropertyStorage
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("NonEditablePart")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim EditorButton2 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F9")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFisView))
        Dim EditorButton3 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F10")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim EditorButton4 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F11")
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim EditorButton5 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("F12")
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PropertyStorage2 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage
        Dim CommonPropertyStorage1 As Link.Common.Controls.WinEditors.CommonPropertyStorage = New Link.Common.Controls.WinEditors.CommonPropertyStorage
        Dim TreePopUpConstraintsPropertyStorage1 As Link.Common.Controls.TreePopUpConstraintsPropertyStorage = New Link.Common.Controls.TreePopUpConstraintsPropertyStorage
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.UltraGroupBox1 = New Link.Common.Controls.WinContainers.WinGroupBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.grdListe = New Link.Common.Controls.LinkGrid
        Me.grpHeader = New System.Windows.Forms.GroupBox
        Me.lblTarih = New Infragistics.Win.Misc.UltraLabel
        Me.dtpTarih1 = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.txtLineNumberCounterStart = New Link.Common.Controls.WinEditors.WinText
        Me.lblMaddeNo = New Infragistics.Win.Misc.UltraLabel
        Me.txtReference = New Link.Common.Controls.WinEditors.WinText
        Me.lblReference = New Infragistics.Win.Misc.UltraLabel
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHeader.SuspendLayout()
        CType(Me.dtpTarih1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLineNumberCounterStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReference, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.Panel1)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.HelpContextID = "None"
        Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(853, 517)
        Me.UltraGroupBox1.TabIndex = 3
        Me.UltraGroupBox1.ViewStyle = CType(4, Infragistics.Win.Misc.GroupBoxViewStyle)
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(849, 513)
        Me.Panel1.TabIndex = 126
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.grpHeader)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.grdListe)
        Me.SplitContainer1.Size = New System.Drawing.Size(849, 513)
        Me.SplitContainer1.SplitterDistance = 71
        Me.SplitContainer1.TabIndex = 14
        '
        'grdListe
        '
        Me.grdListe.CardViewHeader = Nothing
        Me.grdListe.DataViewMode = False
        Me.grdListe.DefaultData = Nothing
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListe.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.grdListe.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdListe.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.grdListe.DisplayLayout.MaxColScrollRegions = 1
        Me.grdListe.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdListe.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdListe.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.grdListe.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdListe.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdListe.DisplayLayout.Override.CellAppearance = Appearance8
        Me.grdListe.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdListe.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.grdListe.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.grdListe.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.grdListe.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.grdListe.DisplayLayout.Override.RowAppearance = Appearance11
        Me.grdListe.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdListe.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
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
        Me.grdListe.Size = New System.Drawing.Size(849, 438)
        Me.grdListe.TabIndex = 14
        Me.grdListe.TreePropertyStorage = Nothing
        Me.grdListe.UseFixedHeaders = True
        Me.grdListe.VariableColumnList = Nothing
        '
        'grpHeader
        '
        Me.grpHeader.Controls.Add(Me.txtReference)
        Me.grpHeader.Controls.Add(Me.lblReference)
        Me.grpHeader.Controls.Add(Me.txtLineNumberCounterStart)
        Me.grpHeader.Controls.Add(Me.lblMaddeNo)
        Me.grpHeader.Controls.Add(Me.lblTarih)
        Me.grpHeader.Controls.Add(Me.dtpTarih1)
        Me.grpHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpHeader.Location = New System.Drawing.Point(0, 0)
        Me.grpHeader.Name = "grpHeader"
        Me.grpHeader.Size = New System.Drawing.Size(849, 71)
        Me.grpHeader.TabIndex = 0
        Me.grpHeader.TabStop = False
        '
        'lblTarih
        '
        Appearance13.TextHAlignAsString = "Right"
        Appearance13.TextVAlignAsString = "Middle"
        Me.lblTarih.Appearance = Appearance13
        Me.lblTarih.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblTarih.BorderStyleInner = CType(7, Infragistics.Win.UIElementBorderStyle)
        Me.lblTarih.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblTarih.Location = New System.Drawing.Point(342, 21)
        Me.lblTarih.Name = "lblTarih"
        Me.lblTarih.Padding = New System.Drawing.Size(5, 0)
        Me.lblTarih.Size = New System.Drawing.Size(140, 21)
        Me.lblTarih.TabIndex = 35
        Me.lblTarih.Text = "Fiş Tarihi"
        '
        'dtpTarih1
        '
        Me.dtpTarih1.DateTime = New Date(2013, 5, 29, 0, 0, 0, 0)
        Me.dtpTarih1.DisplayStyle = CType(4, Infragistics.Win.EmbeddableElementDisplayStyle)
        Me.dtpTarih1.Enabled = False
        Me.dtpTarih1.Location = New System.Drawing.Point(484, 21)
        Me.dtpTarih1.Name = "dtpTarih1"
        Me.dtpTarih1.ReadOnly = True
        Me.dtpTarih1.Size = New System.Drawing.Size(153, 21)
        Me.dtpTarih1.TabIndex = 34
        Me.dtpTarih1.Value = New Date(2013, 5, 29, 0, 0, 0, 0)
        '
        'txtLineNumberCounterStart
        '
        Me.txtLineNumberCounterStart.AutoComplete = True
        Me.txtLineNumberCounterStart.AutoSize = False
        Appearance16.BackColor = System.Drawing.Color.Transparent
        Appearance16.BorderAlpha = Infragistics.Win.Alpha.Transparent
        Appearance16.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        EditorButton6.Appearance = Appearance16
        EditorButton6.ButtonStyle = CType(9, Infragistics.Win.UIElementButtonStyle)
        EditorButton6.Key = "NonEditablePart"
        EditorButton6.Visible = False
        EditorButton6.Width = 200
        Appearance17.Image = CType(resources.GetObject("Appearance8.Image"), Object)
        Appearance17.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance17.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton7.Appearance = Appearance17
        EditorButton7.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        EditorButton7.Key = "F9"
        EditorButton7.Visible = False
        EditorButton7.Width = 14
        Appearance18.Image = CType(resources.GetObject("Appearance9.Image"), Object)
        Appearance18.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance18.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton8.Appearance = Appearance18
        EditorButton8.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        EditorButton8.Key = "F10"
        EditorButton8.Visible = False
        EditorButton8.Width = 14
        Appearance19.Image = CType(resources.GetObject("Appearance10.Image"), Object)
        Appearance19.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance19.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton9.Appearance = Appearance19
        EditorButton9.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        EditorButton9.Key = "F11"
        EditorButton9.Visible = False
        EditorButton9.Width = 14
        Appearance20.Image = CType(resources.GetObject("Appearance11.Image"), Object)
        Appearance20.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance20.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton10.Appearance = Appearance20
        EditorButton10.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        EditorButton10.Key = "F12"
        EditorButton10.Visible = False
        EditorButton10.Width = 14
        Me.txtLineNumberCounterStart.ButtonsRight.Add(EditorButton6)
        Me.txtLineNumberCounterStart.ButtonsRight.Add(EditorButton7)
        Me.txtLineNumberCounterStart.ButtonsRight.Add(EditorButton8)
        Me.txtLineNumberCounterStart.ButtonsRight.Add(EditorButton9)
        Me.txtLineNumberCounterStart.ButtonsRight.Add(EditorButton10)
        Me.txtLineNumberCounterStart.Cell = Nothing
        Me.txtLineNumberCounterStart.CursorContentStyle = Link.Common.Controls.WinEditors.WinText.DropDownCursorContentStyle.None
        PropertyStorage1.DataField = ""
        PropertyStorage1.IsHashed = False
        PropertyStorage1.IsPrimary = False
        PropertyStorage1.Path = ""
        PropertyStorage1.SELECT = ""
        Me.txtLineNumberCounterStart.CustomProperties = PropertyStorage1
        Me.txtLineNumberCounterStart.DisplayStyle = CType(4, Infragistics.Win.EmbeddableElementDisplayStyle)
        Me.txtLineNumberCounterStart.DragEventDataFormats = Link.Common.Controls.DragDropHandlers.DragEventDataFormats.Both
        Me.txtLineNumberCounterStart.DropDownCursor = Nothing
        Me.txtLineNumberCounterStart.DropDownCursorWidthIsInSyncWithModal = False
        Me.txtLineNumberCounterStart.DynamicFilter = Nothing
        Me.txtLineNumberCounterStart.Enabled = False
        Me.txtLineNumberCounterStart.FitTextIntoColumn = False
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
        Me.txtLineNumberCounterStart.GeneralProperties = CommonPropertyStorage2
        Me.txtLineNumberCounterStart.IDValue = resources.GetObject("txtLineNumberCounterStart.IDValue")
        Me.txtLineNumberCounterStart.IDValue2 = resources.GetObject("txtLineNumberCounterStart.IDValue2")
        Me.txtLineNumberCounterStart.IDValueLock = False
        Me.txtLineNumberCounterStart.InputPreValidation = True
        Me.txtLineNumberCounterStart.Location = New System.Drawing.Point(183, 44)
        Me.txtLineNumberCounterStart.MyInducedDesignMode = False
        Me.txtLineNumberCounterStart.Name = "txtLineNumberCounterStart"
        Me.txtLineNumberCounterStart.Navigator = Nothing
        Me.txtLineNumberCounterStart.ParentForm = Nothing
        Me.txtLineNumberCounterStart.ReadOnly = True
        Me.txtLineNumberCounterStart.Row = Nothing
        Me.txtLineNumberCounterStart.selectedPopUp = Nothing
        Me.txtLineNumberCounterStart.Size = New System.Drawing.Size(153, 21)
        Me.txtLineNumberCounterStart.SQL = Nothing
        Me.txtLineNumberCounterStart.TabIndex = 38
        Me.txtLineNumberCounterStart.TargetColumn = Nothing
        Me.txtLineNumberCounterStart.TreeForm = False
        TreePopUpConstraintsPropertyStorage2.PopupConstraint = Link.Common.Controls.TreePopUpConstraintsPropertyStorage.EnumTreePopUpConstraint.RowsFromLevel
        Me.txtLineNumberCounterStart.TreePopUpConstraints = TreePopUpConstraintsPropertyStorage2
        Me.txtLineNumberCounterStart.VirtualMode = True
        '
        'lblMaddeNo
        '
        Appearance21.TextHAlignAsString = "Right"
        Appearance21.TextVAlignAsString = "Middle"
        Me.lblMaddeNo.Appearance = Appearance21
        Me.lblMaddeNo.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblMaddeNo.BorderStyleInner = CType(7, Infragistics.Win.UIElementBorderStyle)
        Me.lblMaddeNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblMaddeNo.Location = New System.Drawing.Point(10, 44)
        Me.lblMaddeNo.Name = "lblMaddeNo"
        Me.lblMaddeNo.Padding = New System.Drawing.Size(5, 0)
        Me.lblMaddeNo.Size = New System.Drawing.Size(171, 21)
        Me.lblMaddeNo.TabIndex = 39
        Me.lblMaddeNo.Text = "Madde Numarası"
        '
        'txtReference
        '
        Me.txtReference.AutoComplete = True
        Me.txtReference.AutoSize = False
        Appearance1.BackColor = System.Drawing.Color.Transparent
        Appearance1.BorderAlpha = Infragistics.Win.Alpha.Transparent
        Appearance1.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        EditorButton1.Appearance = Appearance1
        EditorButton1.ButtonStyle = CType(9, Infragistics.Win.UIElementButtonStyle)
        EditorButton1.Key = "NonEditablePart"
        EditorButton1.Visible = False
        EditorButton1.Width = 200
        Appearance14.Image = CType(resources.GetObject("Appearance2.Image"), Object)
        Appearance14.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance14.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton2.Appearance = Appearance14
        EditorButton2.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        EditorButton2.Key = "F9"
        EditorButton2.Visible = False
        EditorButton2.Width = 14
        Appearance15.Image = CType(resources.GetObject("Appearance3.Image"), Object)
        Appearance15.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance15.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton3.Appearance = Appearance15
        EditorButton3.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        EditorButton3.Key = "F10"
        EditorButton3.Visible = False
        EditorButton3.Width = 14
        Appearance22.Image = CType(resources.GetObject("Appearance4.Image"), Object)
        Appearance22.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance22.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton4.Appearance = Appearance22
        EditorButton4.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        EditorButton4.Key = "F11"
        EditorButton4.Visible = False
        EditorButton4.Width = 14
        Appearance23.Image = CType(resources.GetObject("Appearance5.Image"), Object)
        Appearance23.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance23.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton5.Appearance = Appearance23
        EditorButton5.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        EditorButton5.Key = "F12"
        EditorButton5.Visible = False
        EditorButton5.Width = 14
        Me.txtReference.ButtonsRight.Add(EditorButton1)
        Me.txtReference.ButtonsRight.Add(EditorButton2)
        Me.txtReference.ButtonsRight.Add(EditorButton3)
        Me.txtReference.ButtonsRight.Add(EditorButton4)
        Me.txtReference.ButtonsRight.Add(EditorButton5)
        Me.txtReference.Cell = Nothing
        Me.txtReference.CursorContentStyle = Link.Common.Controls.WinEditors.WinText.DropDownCursorContentStyle.None
        PropertyStorage2.DataField = ""
        PropertyStorage2.IsHashed = False
        PropertyStorage2.IsPrimary = False
        PropertyStorage2.Path = ""
        PropertyStorage2.SELECT = ""
        Me.txtReference.CustomProperties = PropertyStorage2
        Me.txtReference.DisplayStyle = CType(4, Infragistics.Win.EmbeddableElementDisplayStyle)
        Me.txtReference.DragEventDataFormats = Link.Common.Controls.DragDropHandlers.DragEventDataFormats.Both
        Me.txtReference.DropDownCursor = Nothing
        Me.txtReference.DropDownCursorWidthIsInSyncWithModal = False
        Me.txtReference.DynamicFilter = Nothing
        Me.txtReference.Enabled = False
        Me.txtReference.FitTextIntoColumn = False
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
        Me.txtReference.GeneralProperties = CommonPropertyStorage1
        Me.txtReference.IDValue = resources.GetObject("txtReference.IDValue")
        Me.txtReference.IDValue2 = resources.GetObject("txtReference.IDValue2")
        Me.txtReference.IDValueLock = False
        Me.txtReference.InputPreValidation = True
        Me.txtReference.Location = New System.Drawing.Point(183, 20)
        Me.txtReference.MyInducedDesignMode = False
        Me.txtReference.Name = "txtReference"
        Me.txtReference.Navigator = Nothing
        Me.txtReference.ParentForm = Nothing
        Me.txtReference.ReadOnly = True
        Me.txtReference.Row = Nothing
        Me.txtReference.selectedPopUp = Nothing
        Me.txtReference.Size = New System.Drawing.Size(153, 21)
        Me.txtReference.SQL = Nothing
        Me.txtReference.TabIndex = 40
        Me.txtReference.TargetColumn = Nothing
        Me.txtReference.TreeForm = False
        TreePopUpConstraintsPropertyStorage1.PopupConstraint = Link.Common.Controls.TreePopUpConstraintsPropertyStorage.EnumTreePopUpConstraint.RowsFromLevel
        Me.txtReference.TreePopUpConstraints = TreePopUpConstraintsPropertyStorage1
        Me.txtReference.VirtualMode = True
        '
        'lblReference
        '
        Appearance24.TextHAlignAsString = "Right"
        Appearance24.TextVAlignAsString = "Middle"
        Me.lblReference.Appearance = Appearance24
        Me.lblReference.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblReference.BorderStyleInner = CType(7, Infragistics.Win.UIElementBorderStyle)
        Me.lblReference.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblReference.Location = New System.Drawing.Point(10, 20)
        Me.lblReference.Name = "lblReference"
        Me.lblReference.Padding = New System.Drawing.Size(5, 0)
        Me.lblReference.Size = New System.Drawing.Size(171, 21)
        Me.lblReference.TabIndex = 41
        Me.lblReference.Text = "Fiş Numarası"
        '
        'frmFisView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(853, 517)
        Me.Controls.Add(Me.UltraGroupBox1)
        Me.Name = "frmFisView"
        Me.Text = "Fiş Görüntüleme"
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHeader.ResumeLayout(False)
        Me.grpHeader.PerformLayout()
        CType(Me.dtpTarih1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLineNumberCounterStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReference, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraGroupBox1 As Link.Common.Controls.WinContainers.WinGroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents grpHeader As System.Windows.Forms.GroupBox
    Friend WithEvents grdListe As Link.Common.Controls.LinkGrid
    Friend WithEvents lblTarih As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpTarih1 As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents txtReference As Link.Common.Controls.WinEditors.WinText
    Friend WithEvents lblReference As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtLineNumberCounterStart As Link.Common.Controls.WinEditors.WinText
    Friend WithEvents lblMaddeNo As Infragistics.Win.Misc.UltraLabel
End Class
