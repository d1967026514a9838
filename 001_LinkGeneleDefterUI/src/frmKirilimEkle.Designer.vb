<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKirilimEkle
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKirilimEkle))
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Me.toolStripKirilimEkle = New System.Windows.Forms.ToolStrip()
        Me.toolCancel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolOk = New System.Windows.Forms.ToolStripButton()
        Me.UltraGroupBox1 = New Link.Common.Controls.WinContainers.WinGroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cboKirilim = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.grpKrilimTipi = New Infragistics.Win.Misc.UltraGroupBox()
        Me.optKrilimTipi = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.txtKirilim = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.ilPath = New System.Windows.Forms.ImageList(Me.components)
        Me.toolStripKirilimEkle.SuspendLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.cboKirilim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpKrilimTipi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpKrilimTipi.SuspendLayout()
        CType(Me.optKrilimTipi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKirilim, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'toolStripKirilimEkle
        '
        Me.toolStripKirilimEkle.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.toolStripKirilimEkle.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolCancel, Me.ToolStripSeparator1, Me.toolOk})
        Me.toolStripKirilimEkle.Location = New System.Drawing.Point(0, 0)
        Me.toolStripKirilimEkle.Name = "toolStripKirilimEkle"
        Me.toolStripKirilimEkle.Size = New System.Drawing.Size(254, 31)
        Me.toolStripKirilimEkle.TabIndex = 217
        Me.toolStripKirilimEkle.Text = "ToolStrip1"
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
        Me.toolOk.Text = "Kaydet ve çık"
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.Panel1)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.HelpContextID = "None"
        Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 31)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(254, 131)
        Me.UltraGroupBox1.TabIndex = 218
        Me.UltraGroupBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.cboKirilim)
        Me.Panel1.Controls.Add(Me.grpKrilimTipi)
        Me.Panel1.Controls.Add(Me.txtKirilim)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(250, 129)
        Me.Panel1.TabIndex = 126
        '
        'cboKirilim
        '
        Me.cboKirilim.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cboKirilim.Location = New System.Drawing.Point(10, 84)
        Me.cboKirilim.Name = "cboKirilim"
        Me.cboKirilim.Size = New System.Drawing.Size(228, 21)
        Me.cboKirilim.TabIndex = 219
        Me.cboKirilim.Visible = False
        '
        'grpKrilimTipi
        '
        Me.grpKrilimTipi.Controls.Add(Me.optKrilimTipi)
        Me.grpKrilimTipi.Location = New System.Drawing.Point(10, 22)
        Me.grpKrilimTipi.Name = "grpKrilimTipi"
        Me.grpKrilimTipi.Size = New System.Drawing.Size(228, 56)
        Me.grpKrilimTipi.TabIndex = 20
        Me.grpKrilimTipi.Text = "Kırılım Değeri"
        '
        'optKrilimTipi
        '
        Me.optKrilimTipi.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.optKrilimTipi.CheckedIndex = 0
        ValueListItem1.DataValue = CType(0, Short)
        ValueListItem1.DisplayText = "Sabit"
        ValueListItem2.DataValue = CType(1, Short)
        ValueListItem2.DisplayText = "İşletme Bilgisi"
        Me.optKrilimTipi.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2})
        Me.optKrilimTipi.ItemSpacingHorizontal = 20
        Me.optKrilimTipi.Location = New System.Drawing.Point(15, 25)
        Me.optKrilimTipi.Name = "optKrilimTipi"
        Me.optKrilimTipi.Size = New System.Drawing.Size(205, 15)
        Me.optKrilimTipi.TabIndex = 0
        Me.optKrilimTipi.Text = "Sabit"
        '
        'txtKirilim
        '
        Me.txtKirilim.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.txtKirilim.Location = New System.Drawing.Point(10, 84)
        Me.txtKirilim.MaxLength = 50
        Me.txtKirilim.Name = "txtKirilim"
        Me.txtKirilim.Size = New System.Drawing.Size(228, 21)
        Me.txtKirilim.TabIndex = 1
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
        'frmKirilimEkle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(254, 162)
        Me.Controls.Add(Me.UltraGroupBox1)
        Me.Controls.Add(Me.toolStripKirilimEkle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKirilimEkle"
        Me.Text = "Kırılım Ekle"
        Me.toolStripKirilimEkle.ResumeLayout(False)
        Me.toolStripKirilimEkle.PerformLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.cboKirilim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpKrilimTipi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpKrilimTipi.ResumeLayout(False)
        CType(Me.optKrilimTipi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKirilim, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents toolStripKirilimEkle As System.Windows.Forms.ToolStrip
    Friend WithEvents toolCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolOk As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraGroupBox1 As Link.Common.Controls.WinContainers.WinGroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtKirilim As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents ilPath As System.Windows.Forms.ImageList
    Friend WithEvents grpKrilimTipi As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents optKrilimTipi As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents cboKirilim As Infragistics.Win.UltraWinEditors.UltraComboEditor
End Class
