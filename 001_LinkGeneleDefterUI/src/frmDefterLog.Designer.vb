<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefterLog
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
        Me.grdListe = New Link.Common.Controls.LinkGrid()
        Me.toolStripMain = New System.Windows.Forms.ToolStrip()
        Me.toolRefresh = New System.Windows.Forms.ToolStripButton()
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.toolStripMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdListe
        '
        Me.grdListe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdListe.Location = New System.Drawing.Point(0, 39)
        Me.grdListe.Name = "grdListe"
        Me.grdListe.Size = New System.Drawing.Size(853, 478)
        Me.grdListe.TabIndex = 1
        '
        'toolStripMain
        '
        Me.toolStripMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.toolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolRefresh})
        Me.toolStripMain.Location = New System.Drawing.Point(0, 0)
        Me.toolStripMain.Name = "toolStripMain"
        Me.toolStripMain.Size = New System.Drawing.Size(853, 39)
        Me.toolStripMain.TabIndex = 0
        '
        'toolRefresh
        '
        Me.toolRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolRefresh.Image = My.Resources.Resources.refresh
        Me.toolRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolRefresh.Name = "toolRefresh"
        Me.toolRefresh.Size = New System.Drawing.Size(36, 36)
        Me.toolRefresh.ToolTipText = "Listeyi yenile"
        '
        'frmDefterLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(853, 517)
        Me.Controls.Add(Me.grdListe)
        Me.Controls.Add(Me.toolStripMain)
        Me.Name = "frmDefterLog"
        Me.Text = "e-Defter İşlem Kayıtları"
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.toolStripMain.ResumeLayout(False)
        Me.toolStripMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdListe As Link.Common.Controls.LinkGrid
    Friend WithEvents toolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents toolRefresh As System.Windows.Forms.ToolStripButton
End Class
