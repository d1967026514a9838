<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSmartCardPin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSmartCardPin))
        Me.toolStripKirilimEkle = New System.Windows.Forms.ToolStrip()
        Me.toolCancel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolOk = New System.Windows.Forms.ToolStripButton()
        Me.UltraGroupBox1 = New Link.Common.Controls.WinContainers.WinGroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cboVKN = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblVKN = New Infragistics.Win.Misc.UltraLabel()
        Me.chkReadOnly = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.grpPIN = New Infragistics.Win.Misc.UltraGroupBox()
        Me.chkRemember = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.txtPIN = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.ilPath = New System.Windows.Forms.ImageList(Me.components)
        Me.toolStripKirilimEkle.SuspendLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.cboVKN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpPIN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPIN.SuspendLayout()
        CType(Me.txtPIN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'toolStripKirilimEkle
        '
        Me.toolStripKirilimEkle.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.toolStripKirilimEkle.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolCancel, Me.ToolStripSeparator1, Me.toolOk})
        Me.toolStripKirilimEkle.Location = New System.Drawing.Point(0, 0)
        Me.toolStripKirilimEkle.Name = "toolStripKirilimEkle"
        Me.toolStripKirilimEkle.Size = New System.Drawing.Size(251, 31)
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
        Me.UltraGroupBox1.Size = New System.Drawing.Size(251, 118)
        Me.UltraGroupBox1.TabIndex = 218
        Me.UltraGroupBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.cboVKN)
        Me.Panel1.Controls.Add(Me.lblVKN)
        Me.Panel1.Controls.Add(Me.chkReadOnly)
        Me.Panel1.Controls.Add(Me.grpPIN)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(247, 116)
        Me.Panel1.TabIndex = 126
        '
        'cboVKN
        '
        Me.cboVKN.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cboVKN.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboVKN.Location = New System.Drawing.Point(98, 14)
        Me.cboVKN.Name = "cboVKN"
        Me.cboVKN.Size = New System.Drawing.Size(132, 21)
        Me.cboVKN.TabIndex = 1
        Me.cboVKN.Visible = False
        '
        'lblVKN
        '
        Me.lblVKN.Location = New System.Drawing.Point(10, 14)
        Me.lblVKN.Name = "lblVKN"
        Me.lblVKN.Size = New System.Drawing.Size(87, 21)
        Me.lblVKN.TabIndex = 22
        Me.lblVKN.Text = "VKN Seçiniz"
        Me.lblVKN.Visible = False
        '
        'chkReadOnly
        '
        Me.chkReadOnly.Location = New System.Drawing.Point(10, 149)
        Me.chkReadOnly.Name = "chkReadOnly"
        Me.chkReadOnly.Size = New System.Drawing.Size(120, 20)
        Me.chkReadOnly.TabIndex = 5
        Me.chkReadOnly.Text = "Salt okunur bağlan"
        Me.chkReadOnly.Visible = False
        '
        'grpPIN
        '
        Me.grpPIN.Controls.Add(Me.chkRemember)
        Me.grpPIN.Controls.Add(Me.txtPIN)
        Me.grpPIN.Location = New System.Drawing.Point(10, 13)
        Me.grpPIN.Name = "grpPIN"
        Me.grpPIN.Size = New System.Drawing.Size(220, 93)
        Me.grpPIN.TabIndex = 2
        Me.grpPIN.Text = "Pin Giriniz"
        '
        'chkRemember
        '
        Me.chkRemember.Location = New System.Drawing.Point(16, 58)
        Me.chkRemember.Name = "chkRemember"
        Me.chkRemember.Size = New System.Drawing.Size(120, 20)
        Me.chkRemember.TabIndex = 4
        Me.chkRemember.Text = "Hatırla"
        '
        'txtPIN
        '
        Me.txtPIN.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.txtPIN.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.txtPIN.Location = New System.Drawing.Point(15, 28)
        Me.txtPIN.MaxLength = 50
        Me.txtPIN.Name = "txtPIN"
        Me.txtPIN.PasswordChar = Global.Microsoft.VisualBasic.ChrW(183)
        Me.txtPIN.Size = New System.Drawing.Size(190, 25)
        Me.txtPIN.TabIndex = 3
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
        'frmSmartCardPin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(251, 149)
        Me.Controls.Add(Me.UltraGroupBox1)
        Me.Controls.Add(Me.toolStripKirilimEkle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSmartCardPin"
        Me.Text = "Akıllı Kart Pin"
        Me.toolStripKirilimEkle.ResumeLayout(False)
        Me.toolStripKirilimEkle.PerformLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.cboVKN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpPIN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPIN.ResumeLayout(False)
        Me.grpPIN.PerformLayout()
        CType(Me.txtPIN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents toolStripKirilimEkle As System.Windows.Forms.ToolStrip
    Friend WithEvents toolCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolOk As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraGroupBox1 As Link.Common.Controls.WinContainers.WinGroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtPIN As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents ilPath As System.Windows.Forms.ImageList
    Friend WithEvents grpPIN As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents chkRemember As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkReadOnly As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblVKN As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cboVKN As Infragistics.Win.UltraWinEditors.UltraComboEditor
End Class
