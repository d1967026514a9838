<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefterArsiv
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDefterArsiv))
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.toolStripDefterArsiv = New System.Windows.Forms.ToolStrip()
        Me.toolCancel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolOk = New System.Windows.Forms.ToolStripButton()
        Me.UltraGroupBox1 = New Link.Common.Controls.WinContainers.WinGroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grpDefterArsiv = New Infragistics.Win.Misc.UltraGroupBox()
        Me.chkSignWithArchive = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.txtBerat = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.ilPath = New System.Windows.Forms.ImageList(Me.components)
        Me.toolStripDefterArsiv.SuspendLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.grpDefterArsiv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDefterArsiv.SuspendLayout()
        CType(Me.txtBerat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'toolStripDefterArsiv
        '
        Me.toolStripDefterArsiv.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.toolStripDefterArsiv.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolCancel, Me.ToolStripSeparator1, Me.toolOk})
        Me.toolStripDefterArsiv.Location = New System.Drawing.Point(0, 0)
        Me.toolStripDefterArsiv.Name = "toolStripDefterArsiv"
        Me.toolStripDefterArsiv.Size = New System.Drawing.Size(577, 31)
        Me.toolStripDefterArsiv.TabIndex = 217
        Me.toolStripDefterArsiv.Text = "ToolStrip1"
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
        Me.toolOk.Text = "Arşivle ve çık"
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.Panel1)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.HelpContextID = "None"
        Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 31)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(577, 118)
        Me.UltraGroupBox1.TabIndex = 218
        Me.UltraGroupBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.grpDefterArsiv)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(573, 116)
        Me.Panel1.TabIndex = 126
        '
        'grpDefterArsiv
        '
        Me.grpDefterArsiv.Controls.Add(Me.chkSignWithArchive)
        Me.grpDefterArsiv.Controls.Add(Me.txtBerat)
        Me.grpDefterArsiv.Location = New System.Drawing.Point(10, 13)
        Me.grpDefterArsiv.Name = "grpDefterArsiv"
        Me.grpDefterArsiv.Size = New System.Drawing.Size(553, 93)
        Me.grpDefterArsiv.TabIndex = 21
        Me.grpDefterArsiv.Text = "Gelir İdaresi Tarafından Onaylanan Berat Dosyası"
        '
        'chkSignWithArchive
        '
        Me.chkSignWithArchive.Location = New System.Drawing.Point(16, 58)
        Me.chkSignWithArchive.Name = "chkSignWithArchive"
        Me.chkSignWithArchive.Size = New System.Drawing.Size(185, 20)
        Me.chkSignWithArchive.TabIndex = 2
        Me.chkSignWithArchive.Text = "Arşiv Zaman Damgası Kullan"
        Me.chkSignWithArchive.Visible = False
        '
        'txtBerat
        '
        Me.txtBerat.AllowDrop = True
        Appearance1.TextHAlignAsString = "Center"
        EditorButton1.Appearance = Appearance1
        EditorButton1.Text = "..."
        Me.txtBerat.ButtonsRight.Add(EditorButton1)
        Me.txtBerat.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.System
        Me.txtBerat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.txtBerat.Location = New System.Drawing.Point(15, 28)
        Me.txtBerat.MaxLength = 50
        Me.txtBerat.Name = "txtBerat"
        Me.txtBerat.ReadOnly = True
        Me.txtBerat.Size = New System.Drawing.Size(520, 21)
        Me.txtBerat.TabIndex = 1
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
        'frmDefterArsiv
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(577, 149)
        Me.Controls.Add(Me.UltraGroupBox1)
        Me.Controls.Add(Me.toolStripDefterArsiv)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDefterArsiv"
        Me.Text = "Elektronik Defter Arşivleme"
        Me.toolStripDefterArsiv.ResumeLayout(False)
        Me.toolStripDefterArsiv.PerformLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.grpDefterArsiv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDefterArsiv.ResumeLayout(False)
        Me.grpDefterArsiv.PerformLayout()
        CType(Me.txtBerat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents toolStripDefterArsiv As System.Windows.Forms.ToolStrip
    Friend WithEvents toolCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolOk As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraGroupBox1 As Link.Common.Controls.WinContainers.WinGroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtBerat As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents ilPath As System.Windows.Forms.ImageList
    Friend WithEvents grpDefterArsiv As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents chkSignWithArchive As Infragistics.Win.UltraWinEditors.UltraCheckEditor
End Class
