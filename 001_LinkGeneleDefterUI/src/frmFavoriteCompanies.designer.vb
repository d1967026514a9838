Imports Link.Genel.eDefter.UI
Namespace Global.Link.Genel.eDefter.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFavoriteCompanies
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFavoriteCompanies))
        Me.toolStripSirketSec = New System.Windows.Forms.ToolStrip()
        Me.toolCancel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolOk = New System.Windows.Forms.ToolStripButton()
        Me.lvFavoriteCompanies = New Infragistics.Win.UltraWinListView.UltraListView()
        Me.toolStripSirketSec.SuspendLayout()
        CType(Me.lvFavoriteCompanies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'toolStripSirketSec
        '
        Me.toolStripSirketSec.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.toolStripSirketSec.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolCancel, Me.ToolStripSeparator1, Me.toolOk})
        Me.toolStripSirketSec.Location = New System.Drawing.Point(0, 0)
        Me.toolStripSirketSec.Name = "toolStripSirketSec"
        Me.toolStripSirketSec.Size = New System.Drawing.Size(317, 31)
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
        Me.toolCancel.Text = "Yevmiye Defterini Onayla"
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
        Me.toolOk.Text = "XBRL Döküman Oluştur"
        '
        'lvFavoriteCompanies
        '
        Me.lvFavoriteCompanies.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvFavoriteCompanies.Location = New System.Drawing.Point(0, 31)
        Me.lvFavoriteCompanies.MainColumn.AutoSizeMode = Infragistics.Win.UltraWinListView.ColumnAutoSizeMode.AllItems
        Me.lvFavoriteCompanies.Name = "lvFavoriteCompanies"
        Me.lvFavoriteCompanies.Size = New System.Drawing.Size(317, 314)
        Me.lvFavoriteCompanies.TabIndex = 218
        Me.lvFavoriteCompanies.Text = "UltraListView1"
        Me.lvFavoriteCompanies.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details
        Me.lvFavoriteCompanies.ViewSettingsDetails.AllowColumnMoving = False
        Me.lvFavoriteCompanies.ViewSettingsDetails.AutoFitColumns = Infragistics.Win.UltraWinListView.AutoFitColumns.ResizeAllColumns
        Me.lvFavoriteCompanies.ViewSettingsDetails.CheckBoxStyle = Infragistics.Win.UltraWinListView.CheckBoxStyle.CheckBox
        Me.lvFavoriteCompanies.ViewSettingsDetails.ColumnAutoSizeMode = Infragistics.Win.UltraWinListView.ColumnAutoSizeMode.AllItems
        Me.lvFavoriteCompanies.ViewSettingsDetails.ColumnHeaderBorderStyle = Infragistics.Win.UIElementBorderStyle.None
        '
        'frmFavoriteCompanies
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(317, 345)
        Me.Controls.Add(Me.lvFavoriteCompanies)
        Me.Controls.Add(Me.toolStripSirketSec)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFavoriteCompanies"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Aktif Şirketler Ekle/Çıkar"
        Me.toolStripSirketSec.ResumeLayout(False)
        Me.toolStripSirketSec.PerformLayout()
        CType(Me.lvFavoriteCompanies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents toolStripSirketSec As System.Windows.Forms.ToolStrip
    Friend WithEvents toolCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolOk As System.Windows.Forms.ToolStripButton
    Friend WithEvents lvFavoriteCompanies As Infragistics.Win.UltraWinListView.UltraListView
End Class
End Namespace
