Imports Infragistics.Win

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmUserMapping
    Inherits System.Windows.Forms.Form

    'Form, bileşen listesini temizlemek için geçersiz kılınarak Dispose işlemini yapar.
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

    'Windows Form Tasarımcısı için gerekli
    Private components As System.ComponentModel.IContainer

    'NOT: Aşağıdaki yordam Windows Form Tasarımcısı için gereklidir.
    'Windows Form Tasarımcısı kullanılarak değiştirilebilir.  
    'Kod düzenleyicisi kullanılarak değiştirilmeyin.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserMapping))
        Me.uebKullaniciSec = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.toolStripKullaniciEslestir = New System.Windows.Forms.ToolStrip()
        Me.toolCancel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolOk = New System.Windows.Forms.ToolStripButton()
        Me.toolDeleteMapping = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolUserNameHeader = New System.Windows.Forms.ToolStripLabel()
        Me.toolUserName = New System.Windows.Forms.ToolStripLabel()
        CType(Me.uebKullaniciSec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.toolStripKullaniciEslestir.SuspendLayout()
        Me.SuspendLayout()
        '
        'uebKullaniciSec
        '
        Me.uebKullaniciSec.Location = New System.Drawing.Point(0, 34)
        Me.uebKullaniciSec.Name = "uebKullaniciSec"
        Me.uebKullaniciSec.Size = New System.Drawing.Size(357, 311)
        Me.uebKullaniciSec.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.OutlookNavigationPane
        Me.uebKullaniciSec.TabIndex = 0
        Me.uebKullaniciSec.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        Me.uebKullaniciSec.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.Office2007
        '
        'toolStripKullaniciEslestir
        '
        Me.toolStripKullaniciEslestir.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.toolStripKullaniciEslestir.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolCancel, Me.ToolStripSeparator1, Me.toolOk, Me.toolDeleteMapping, Me.ToolStripSeparator2, Me.toolUserNameHeader, Me.toolUserName})
        Me.toolStripKullaniciEslestir.Location = New System.Drawing.Point(0, 0)
        Me.toolStripKullaniciEslestir.Name = "toolStripKullaniciEslestir"
        Me.toolStripKullaniciEslestir.Size = New System.Drawing.Size(357, 31)
        Me.toolStripKullaniciEslestir.TabIndex = 217
        Me.toolStripKullaniciEslestir.Text = "ToolStrip1"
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
        Me.toolOk.Text = "Kaydet"
        '
        'toolDeleteMapping
        '
        Me.toolDeleteMapping.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolDeleteMapping.Image = Global.Link.Genel.eDefter.UI.My.Resources.Resources.Delete
        Me.toolDeleteMapping.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolDeleteMapping.Name = "toolDeleteMapping"
        Me.toolDeleteMapping.Size = New System.Drawing.Size(28, 28)
        Me.toolDeleteMapping.Text = "Eşleştirmeyi Sil"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'toolUserNameHeader
        '
        Me.toolUserNameHeader.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.toolUserNameHeader.Name = "toolUserNameHeader"
        Me.toolUserNameHeader.Size = New System.Drawing.Size(110, 28)
        Me.toolUserNameHeader.Text = "Domain Kullanıcısı:"
        '
        'toolUserName
        '
        Me.toolUserName.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.toolUserName.Name = "toolUserName"
        Me.toolUserName.Size = New System.Drawing.Size(81, 28)
        Me.toolUserName.Text = "[Kullanıcı Adı]"
        '
        'frmUserMapping
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(357, 345)
        Me.Controls.Add(Me.toolStripKullaniciEslestir)
        Me.Controls.Add(Me.uebKullaniciSec)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUserMapping"
        Me.Text = "Kullanıcı Eşleştirme"
        CType(Me.uebKullaniciSec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.toolStripKullaniciEslestir.ResumeLayout(False)
        Me.toolStripKullaniciEslestir.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents uebKullaniciSec As UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents toolStripKullaniciEslestir As ToolStrip
    Friend WithEvents toolCancel As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents toolOk As ToolStripButton
    Friend WithEvents toolDeleteMapping As ToolStripButton
    Friend WithEvents toolUserName As ToolStripLabel
    Friend WithEvents toolUserNameHeader As ToolStripLabel
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
End Class
