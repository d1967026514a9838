<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBelgeArama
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
        Me.pnlArama = New System.Windows.Forms.Panel()
        Me.lblStart = New Infragistics.Win.Misc.UltraLabel()
        Me.dteStart = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.lblEnd = New Infragistics.Win.Misc.UltraLabel()
        Me.dteEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.lblFisNo = New Infragistics.Win.Misc.UltraLabel()
        Me.txtFisNo = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.grdListe = New Link.Common.Controls.LinkGrid()
        Me.toolStripMain = New System.Windows.Forms.ToolStrip()
        Me.toolSearch = New System.Windows.Forms.ToolStripButton()
        Me.pnlArama.SuspendLayout()
        CType(Me.dteStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dteEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFisNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.toolStripMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlArama
        '
        Me.pnlArama.Controls.Add(Me.lblStart)
        Me.pnlArama.Controls.Add(Me.dteStart)
        Me.pnlArama.Controls.Add(Me.lblEnd)
        Me.pnlArama.Controls.Add(Me.dteEnd)
        Me.pnlArama.Controls.Add(Me.lblFisNo)
        Me.pnlArama.Controls.Add(Me.txtFisNo)
        Me.pnlArama.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlArama.Location = New System.Drawing.Point(0, 39)
        Me.pnlArama.Name = "pnlArama"
        Me.pnlArama.Size = New System.Drawing.Size(853, 36)
        Me.pnlArama.TabIndex = 1
        '
        'lblStart
        '
        Me.lblStart.Location = New System.Drawing.Point(8, 10)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(90, 18)
        Me.lblStart.Text = "Başlangıç Tarihi"
        '
        'dteStart
        '
        Me.dteStart.Location = New System.Drawing.Point(100, 7)
        Me.dteStart.Name = "dteStart"
        Me.dteStart.Size = New System.Drawing.Size(110, 21)
        Me.dteStart.TabIndex = 0
        '
        'lblEnd
        '
        Me.lblEnd.Location = New System.Drawing.Point(226, 10)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(70, 18)
        Me.lblEnd.Text = "Bitiş Tarihi"
        '
        'dteEnd
        '
        Me.dteEnd.Location = New System.Drawing.Point(298, 7)
        Me.dteEnd.Name = "dteEnd"
        Me.dteEnd.Size = New System.Drawing.Size(110, 21)
        Me.dteEnd.TabIndex = 1
        '
        'lblFisNo
        '
        Me.lblFisNo.Location = New System.Drawing.Point(424, 10)
        Me.lblFisNo.Name = "lblFisNo"
        Me.lblFisNo.Size = New System.Drawing.Size(45, 18)
        Me.lblFisNo.Text = "Fiş No"
        '
        'txtFisNo
        '
        Me.txtFisNo.Location = New System.Drawing.Point(471, 7)
        Me.txtFisNo.Name = "txtFisNo"
        Me.txtFisNo.Size = New System.Drawing.Size(120, 21)
        Me.txtFisNo.TabIndex = 2
        '
        'grdListe
        '
        Me.grdListe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdListe.Location = New System.Drawing.Point(0, 75)
        Me.grdListe.Name = "grdListe"
        Me.grdListe.Size = New System.Drawing.Size(853, 442)
        Me.grdListe.TabIndex = 2
        '
        'toolStripMain
        '
        Me.toolStripMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.toolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolSearch})
        Me.toolStripMain.Location = New System.Drawing.Point(0, 0)
        Me.toolStripMain.Name = "toolStripMain"
        Me.toolStripMain.Size = New System.Drawing.Size(853, 39)
        Me.toolStripMain.TabIndex = 0
        '
        'toolSearch
        '
        Me.toolSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolSearch.Name = "toolSearch"
        Me.toolSearch.Size = New System.Drawing.Size(36, 36)
        Me.toolSearch.Text = "Ara"
        Me.toolSearch.ToolTipText = "Belgeleri ara"
        '
        'frmBelgeArama
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(853, 517)
        Me.Controls.Add(Me.grdListe)
        Me.Controls.Add(Me.pnlArama)
        Me.Controls.Add(Me.toolStripMain)
        Me.Name = "frmBelgeArama"
        Me.Text = "Belge Arama"
        Me.pnlArama.ResumeLayout(False)
        CType(Me.dteStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dteEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFisNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdListe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.toolStripMain.ResumeLayout(False)
        Me.toolStripMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlArama As System.Windows.Forms.Panel
    Friend WithEvents lblStart As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dteStart As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents lblEnd As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dteEnd As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents lblFisNo As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtFisNo As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents grdListe As Link.Common.Controls.LinkGrid
    Friend WithEvents toolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents toolSearch As System.Windows.Forms.ToolStripButton
End Class
