<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmUygulamaSurumu
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUygulamaSurumu))
        Dim PropertyStorage1 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage()
        Dim CommonPropertyStorage1 As Link.Common.Controls.WinEditors.CommonPropertyStorage = New Link.Common.Controls.WinEditors.CommonPropertyStorage()
        Me.toolStripDefterUygulamaSurumu = New System.Windows.Forms.ToolStrip()
        Me.toolCancel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolOk = New System.Windows.Forms.ToolStripButton()
        Me.UltraGroupBox1 = New Link.Common.Controls.WinContainers.WinGroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grpDefterUygulamaSurumu = New Infragistics.Win.Misc.UltraGroupBox()
        Me.cboUygulamaSurumu = New Link.Common.Controls.WinEditors.WinComboEditor()
        Me.ilPath = New System.Windows.Forms.ImageList(Me.components)
        Me.toolStripDefterUygulamaSurumu.SuspendLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.grpDefterUygulamaSurumu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDefterUygulamaSurumu.SuspendLayout()
        CType(Me.cboUygulamaSurumu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'toolStripDefterUygulamaSurumu
        '
        Me.toolStripDefterUygulamaSurumu.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.toolStripDefterUygulamaSurumu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolCancel, Me.ToolStripSeparator1, Me.toolOk})
        Me.toolStripDefterUygulamaSurumu.Location = New System.Drawing.Point(0, 0)
        Me.toolStripDefterUygulamaSurumu.Name = "toolStripDefterUygulamaSurumu"
        Me.toolStripDefterUygulamaSurumu.Size = New System.Drawing.Size(223, 31)
        Me.toolStripDefterUygulamaSurumu.TabIndex = 217
        Me.toolStripDefterUygulamaSurumu.Text = "ToolStrip1"
        '
        'toolCancel
        '
        Me.toolCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolCancel.Image = CType(resources.GetObject("toolCancel.Image"), System.Drawing.Image)
        Me.toolCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolCancel.Name = "toolCancel"
        Me.toolCancel.Size = New System.Drawing.Size(28, 28)
        Me.toolCancel.Text = "Vazgeç"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'toolOk
        '
        Me.toolOk.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolOk.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolOk.Image = CType(resources.GetObject("toolOk.Image"), System.Drawing.Image)
        Me.toolOk.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolOk.Name = "toolOk"
        Me.toolOk.Size = New System.Drawing.Size(28, 28)
        Me.toolOk.Text = "Şema - Şematron kontrolünü başlat"
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.Panel1)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.HelpContextID = "None"
        Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 31)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(223, 85)
        Me.UltraGroupBox1.TabIndex = 218
        Me.UltraGroupBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.grpDefterUygulamaSurumu)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(219, 81)
        Me.Panel1.TabIndex = 126
        '
        'grpDefterUygulamaSurumu
        '
        Me.grpDefterUygulamaSurumu.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpDefterUygulamaSurumu.Controls.Add(Me.cboUygulamaSurumu)
        Me.grpDefterUygulamaSurumu.Location = New System.Drawing.Point(10, 13)
        Me.grpDefterUygulamaSurumu.Name = "grpDefterUygulamaSurumu"
        Me.grpDefterUygulamaSurumu.Size = New System.Drawing.Size(199, 58)
        Me.grpDefterUygulamaSurumu.TabIndex = 21
        Me.grpDefterUygulamaSurumu.Text = "Uygulama Sürümü"
        '
        'cboUygulamaSurumu
        '
        Me.cboUygulamaSurumu.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboUygulamaSurumu.AutoSize = False
        PropertyStorage1.DataField = ""
        PropertyStorage1.IsHashed = False
        PropertyStorage1.IsPrimary = False
        PropertyStorage1.Path = ""
        PropertyStorage1.SELECT = ""
        Me.cboUygulamaSurumu.CustomProperties = PropertyStorage1
        Me.cboUygulamaSurumu.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboUygulamaSurumu.DynamicFilter = Nothing
        Me.cboUygulamaSurumu.FitTextIntoColumn = False
        Me.cboUygulamaSurumu.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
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
        CommonPropertyStorage1.PopUpType = Link.Common.Controls.WinEditors.CommonPropertyStorage.enumPopUpType.Dialog
        CommonPropertyStorage1.RowsPerPage = 21
        CommonPropertyStorage1.selectedPopUp = ""
        CommonPropertyStorage1.Table = ""
        CommonPropertyStorage1.TreeViewLeafFilter = ""
        CommonPropertyStorage1.TreeViewRootFilter = ""
        Me.cboUygulamaSurumu.GeneralProperties = CommonPropertyStorage1
        Me.cboUygulamaSurumu.Location = New System.Drawing.Point(16, 19)
        Me.cboUygulamaSurumu.MyInducedDesignMode = False
        Me.cboUygulamaSurumu.Name = "cboUygulamaSurumu"
        Me.cboUygulamaSurumu.Navigator = Nothing
        Me.cboUygulamaSurumu.Row = Nothing
        Me.cboUygulamaSurumu.Size = New System.Drawing.Size(172, 27)
        Me.cboUygulamaSurumu.TabIndex = 32
        Me.cboUygulamaSurumu.TreeForm = False
        Me.cboUygulamaSurumu.VirtualMode = True
        '
        'ilPath
        '
        Me.ilPath.ImageStream = CType(resources.GetObject("ilPath.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilPath.TransparentColor = System.Drawing.Color.Transparent
        Me.ilPath.Images.SetKeyName(0, "NetWork")
        Me.ilPath.Images.SetKeyName(1, "HardDrive")
        Me.ilPath.Images.SetKeyName(2, "Folder")
        Me.ilPath.Images.SetKeyName(3, "NetworkFolder")
        Me.ilPath.Images.SetKeyName(4, "RedFolder")
        '
        'frmUygulamaSurumu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(223, 116)
        Me.Controls.Add(Me.UltraGroupBox1)
        Me.Controls.Add(Me.toolStripDefterUygulamaSurumu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUygulamaSurumu"
        Me.Text = "Yeni Nesil - Uygulama Sürümü"
        Me.toolStripDefterUygulamaSurumu.ResumeLayout(False)
        Me.toolStripDefterUygulamaSurumu.PerformLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.grpDefterUygulamaSurumu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDefterUygulamaSurumu.ResumeLayout(False)
        CType(Me.cboUygulamaSurumu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents toolStripDefterUygulamaSurumu As System.Windows.Forms.ToolStrip
    Friend WithEvents toolCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolOk As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraGroupBox1 As Link.Common.Controls.WinContainers.WinGroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ilPath As System.Windows.Forms.ImageList
    Friend WithEvents grpDefterUygulamaSurumu As Infragistics.Win.Misc.UltraGroupBox
    Public WithEvents cboUygulamaSurumu As Link.Common.Controls.WinEditors.WinComboEditor
End Class
