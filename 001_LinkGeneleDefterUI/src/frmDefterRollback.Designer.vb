<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefterRollback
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDefterRollback))
        Me.toolStripSirketSec = New System.Windows.Forms.ToolStrip()
        Me.toolCancel = New System.Windows.Forms.ToolStripButton()
        Me.lblJournalPeriodHeader = New Infragistics.Win.Misc.UltraLabel()
        Me.lblJournalPeriod = New Infragistics.Win.Misc.UltraLabel()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.lblTitleHeader = New Infragistics.Win.Misc.UltraLabel()
        Me.lblTitle = New Infragistics.Win.Misc.UltraLabel()
        Me.btnRollback = New System.Windows.Forms.Button()
        Me.grpEntityInfo = New Infragistics.Win.Misc.UltraGroupBox()
        Me.cboDonem = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblFlowStatus = New System.Windows.Forms.Label()
        Me.spFlowStatus = New SpinProgress.SpinProgress()
        Me.bgWorker = New System.ComponentModel.BackgroundWorker()
        Me.toolStripSirketSec.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpEntityInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEntityInfo.SuspendLayout()
        CType(Me.cboDonem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'toolStripSirketSec
        '
        Me.toolStripSirketSec.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.toolStripSirketSec.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolCancel})
        Me.toolStripSirketSec.Location = New System.Drawing.Point(0, 0)
        Me.toolStripSirketSec.Name = "toolStripSirketSec"
        Me.toolStripSirketSec.Size = New System.Drawing.Size(721, 31)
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
        Me.toolCancel.Text = "Kapat"
        '
        'lblJournalPeriodHeader
        '
        Me.lblJournalPeriodHeader.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblJournalPeriodHeader.Location = New System.Drawing.Point(6, 29)
        Me.lblJournalPeriodHeader.Name = "lblJournalPeriodHeader"
        Me.lblJournalPeriodHeader.Size = New System.Drawing.Size(111, 25)
        Me.lblJournalPeriodHeader.TabIndex = 219
        Me.lblJournalPeriodHeader.Text = "Yevmiye Dönemi:"
        '
        'lblJournalPeriod
        '
        Me.lblJournalPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblJournalPeriod.Location = New System.Drawing.Point(123, 26)
        Me.lblJournalPeriod.Name = "lblJournalPeriod"
        Me.lblJournalPeriod.Size = New System.Drawing.Size(242, 23)
        Me.lblJournalPeriod.TabIndex = 220
        Me.lblJournalPeriod.Text = "Ocak 2014"
        '
        'picLogo
        '
        Me.picLogo.BackColor = System.Drawing.Color.Transparent
        Me.picLogo.ImageLocation = ""
        Me.picLogo.Location = New System.Drawing.Point(512, 19)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(176, 90)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picLogo.TabIndex = 222
        Me.picLogo.TabStop = False
        '
        'lblTitleHeader
        '
        Me.lblTitleHeader.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblTitleHeader.Location = New System.Drawing.Point(6, 55)
        Me.lblTitleHeader.Name = "lblTitleHeader"
        Me.lblTitleHeader.Size = New System.Drawing.Size(111, 25)
        Me.lblTitleHeader.TabIndex = 219
        Me.lblTitleHeader.Text = "İşletme Ünvanı:"
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(123, 52)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(383, 57)
        Me.lblTitle.TabIndex = 220
        Me.lblTitle.Text = "Örnek Şirket Ltd."
        '
        'btnRollback
        '
        Me.btnRollback.Image = My.Resources.Resources.branch_delete
        Me.btnRollback.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRollback.Location = New System.Drawing.Point(267, 177)
        Me.btnRollback.Name = "btnRollback"
        Me.btnRollback.Size = New System.Drawing.Size(110, 79)
        Me.btnRollback.TabIndex = 221
        Me.btnRollback.Tag = "0"
        Me.btnRollback.Text = "Geri Al"
        Me.btnRollback.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnRollback.UseVisualStyleBackColor = False
        '
        'grpEntityInfo
        '
        Me.grpEntityInfo.Controls.Add(Me.lblJournalPeriod)
        Me.grpEntityInfo.Controls.Add(Me.cboDonem)
        Me.grpEntityInfo.Controls.Add(Me.lblJournalPeriodHeader)
        Me.grpEntityInfo.Controls.Add(Me.picLogo)
        Me.grpEntityInfo.Controls.Add(Me.lblTitleHeader)
        Me.grpEntityInfo.Controls.Add(Me.lblTitle)
        Me.grpEntityInfo.Location = New System.Drawing.Point(12, 34)
        Me.grpEntityInfo.Name = "grpEntityInfo"
        Me.grpEntityInfo.Size = New System.Drawing.Size(697, 118)
        Me.grpEntityInfo.TabIndex = 223
        Me.grpEntityInfo.Text = "İşletme Bilgileri"
        '
        'cboDonem
        '
        Me.cboDonem.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.VisualStudio2005
        Me.cboDonem.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboDonem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.cboDonem.Location = New System.Drawing.Point(123, 26)
        Me.cboDonem.Name = "cboDonem"
        Me.cboDonem.Size = New System.Drawing.Size(191, 24)
        Me.cboDonem.TabIndex = 227
        Me.cboDonem.Visible = False
        '
        'lblFlowStatus
        '
        Me.lblFlowStatus.Location = New System.Drawing.Point(236, 259)
        Me.lblFlowStatus.Name = "lblFlowStatus"
        Me.lblFlowStatus.Size = New System.Drawing.Size(447, 77)
        Me.lblFlowStatus.TabIndex = 224
        Me.lblFlowStatus.Text = "e-Defter işlemleri geri alınıyor, lütfen bekleyiniz..."
        Me.lblFlowStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFlowStatus.Visible = False
        '
        'spFlowStatus
        '
        Me.spFlowStatus.BackColor = System.Drawing.Color.Transparent
        Me.spFlowStatus.Location = New System.Drawing.Point(175, 280)
        Me.spFlowStatus.Name = "spFlowStatus"
        Me.spFlowStatus.Size = New System.Drawing.Size(34, 35)
        Me.spFlowStatus.TabIndex = 223
        Me.spFlowStatus.TransistionSegment = 7
        Me.spFlowStatus.Visible = False
        '
        'bgWorker
        '
        Me.bgWorker.WorkerSupportsCancellation = True
        '
        'frmDefterRollback
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(721, 382)
        Me.Controls.Add(Me.spFlowStatus)
        Me.Controls.Add(Me.lblFlowStatus)
        Me.Controls.Add(Me.grpEntityInfo)
        Me.Controls.Add(Me.btnRollback)
        Me.Controls.Add(Me.toolStripSirketSec)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDefterRollback"
        Me.Text = "E-Defter İşlemlerini Geri Al"
        Me.toolStripSirketSec.ResumeLayout(False)
        Me.toolStripSirketSec.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpEntityInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEntityInfo.ResumeLayout(False)
        Me.grpEntityInfo.PerformLayout()
        CType(Me.cboDonem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents toolStripSirketSec As System.Windows.Forms.ToolStrip
    Friend WithEvents toolCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblJournalPeriodHeader As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblJournalPeriod As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitleHeader As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnRollback As System.Windows.Forms.Button
    Friend WithEvents grpEntityInfo As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents lblFlowStatus As System.Windows.Forms.Label
    Friend WithEvents spFlowStatus As SpinProgress.SpinProgress
    Friend WithEvents bgWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents cboDonem As Infragistics.Win.UltraWinEditors.UltraComboEditor
End Class
