<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefterViewer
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
        Me.wbDefterViewer = New System.Windows.Forms.WebBrowser()
        Me.toolStripMain = New System.Windows.Forms.ToolStrip()
        Me.toolPDF = New System.Windows.Forms.ToolStripButton()
        Me.toolPrint = New System.Windows.Forms.ToolStripButton()
        Me.toolStripMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'wbDefterViewer
        '
        Me.wbDefterViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbDefterViewer.Location = New System.Drawing.Point(0, 39)
        Me.wbDefterViewer.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbDefterViewer.Name = "wbDefterViewer"
        Me.wbDefterViewer.Size = New System.Drawing.Size(809, 535)
        Me.wbDefterViewer.TabIndex = 0
        '
        'toolStripMain
        '
        Me.toolStripMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.toolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolPrint, Me.toolPDF})
        Me.toolStripMain.Location = New System.Drawing.Point(0, 0)
        Me.toolStripMain.Name = "toolStripMain"
        Me.toolStripMain.Size = New System.Drawing.Size(809, 39)
        Me.toolStripMain.TabIndex = 217
        '
        'toolPDF
        '
        Me.toolPDF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolPDF.Image = My.Resources.Resources.PDF
        Me.toolPDF.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolPDF.Name = "toolPDF"
        Me.toolPDF.Size = New System.Drawing.Size(36, 36)
        Me.toolPDF.Text = "PDF'e Aktar"
        Me.toolPDF.ToolTipText = "PDF'e Aktar"
        '
        'toolPrint
        '
        Me.toolPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolPrint.Image = My.Resources.Resources.printer
        Me.toolPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolPrint.Name = "toolPrint"
        Me.toolPrint.Size = New System.Drawing.Size(36, 36)
        Me.toolPrint.Text = "Yazdır"
        Me.toolPrint.ToolTipText = "Yazdır"
        '
        'frmDefterViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(809, 574)
        Me.Controls.Add(Me.wbDefterViewer)
        Me.Controls.Add(Me.toolStripMain)
        Me.Name = "frmDefterViewer"
        Me.Text = "frmDefterViewer"
        Me.toolStripMain.ResumeLayout(False)
        Me.toolStripMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents wbDefterViewer As System.Windows.Forms.WebBrowser
    Friend WithEvents toolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents toolPDF As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolPrint As System.Windows.Forms.ToolStripButton
End Class
