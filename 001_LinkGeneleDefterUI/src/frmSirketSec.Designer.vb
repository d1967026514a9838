<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSirketSec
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSirketSec))
        Me.uebSirketSec = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.toolStripSirketSec = New System.Windows.Forms.ToolStrip()
        Me.toolCancel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolOk = New System.Windows.Forms.ToolStripButton()
        Me.toolRefresh = New System.Windows.Forms.ToolStripButton()
        Me.toolListFavorites = New System.Windows.Forms.ToolStripDropDownButton()
        Me.toolAddToFavorites = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolFavorites = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.uebSirketSec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.toolStripSirketSec.SuspendLayout()
        Me.SuspendLayout()
        '
        'uebSirketSec
        '
        Me.uebSirketSec.Location = New System.Drawing.Point(0, 34)
        Me.uebSirketSec.Name = "uebSirketSec"
        Me.uebSirketSec.Size = New System.Drawing.Size(357, 311)
        Me.uebSirketSec.Style = CType(4, Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle)
        Me.uebSirketSec.TabIndex = 0
        Me.uebSirketSec.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        Me.uebSirketSec.ViewStyle = CType(6, Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle)
        '
        'toolStripSirketSec
        '
        Me.toolStripSirketSec.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.toolStripSirketSec.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolCancel, Me.ToolStripSeparator1, Me.toolOk, Me.toolRefresh, Me.toolListFavorites})
        Me.toolStripSirketSec.Location = New System.Drawing.Point(0, 0)
        Me.toolStripSirketSec.Name = "toolStripSirketSec"
        Me.toolStripSirketSec.Size = New System.Drawing.Size(357, 31)
        Me.toolStripSirketSec.TabIndex = 217
        Me.toolStripSirketSec.Text = "ToolStrip1"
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
        Me.toolOk.Text = "Giriş"
        '
        'toolRefresh
        '
        Me.toolRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolRefresh.Image = My.Resources.Resources.list
        Me.toolRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolRefresh.Name = "toolRefresh"
        Me.toolRefresh.Size = New System.Drawing.Size(28, 28)
        Me.toolRefresh.Text = "Tüm şirketleri listele"
        '
        'toolListFavorites
        '
        Me.toolListFavorites.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolListFavorites.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolAddToFavorites, Me.toolFavorites})
        Me.toolListFavorites.Image = My.Resources.Resources.favorites
        Me.toolListFavorites.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolListFavorites.Name = "toolListFavorites"
        Me.toolListFavorites.Size = New System.Drawing.Size(37, 28)
        Me.toolListFavorites.Text = "ToolStripDropDownButton1"
        Me.toolListFavorites.ToolTipText = "Aktif Şirketler"
        '
        'toolAddToFavorites
        '
        Me.toolAddToFavorites.Image = My.Resources.Resources.favoritesAdd
        Me.toolAddToFavorites.Name = "toolAddToFavorites"
        Me.toolAddToFavorites.Size = New System.Drawing.Size(212, 22)
        Me.toolAddToFavorites.Text = "Seçimi Aktif Şirketlere Ekle"
        '
        'toolFavorites
        '
        Me.toolFavorites.Image = My.Resources.Resources.favoritesList
        Me.toolFavorites.Name = "toolFavorites"
        Me.toolFavorites.Size = New System.Drawing.Size(212, 22)
        Me.toolFavorites.Text = "Aktif Şirketler"
        '
        'frmSirketSec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(357, 345)
        Me.Controls.Add(Me.toolStripSirketSec)
        Me.Controls.Add(Me.uebSirketSec)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSirketSec"
        Me.Text = "Şirket Seç"
        CType(Me.uebSirketSec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.toolStripSirketSec.ResumeLayout(False)
        Me.toolStripSirketSec.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents uebSirketSec As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents toolStripSirketSec As System.Windows.Forms.ToolStrip
    Friend WithEvents toolCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolOk As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolListFavorites As ToolStripDropDownButton
    Friend WithEvents toolAddToFavorites As ToolStripMenuItem
    Friend WithEvents toolFavorites As ToolStripMenuItem
End Class
