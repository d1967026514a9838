Partial Class frmDefterWorkFlow
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDefterWorkFlow))
        Me.toolStripSirketSec = New System.Windows.Forms.ToolStrip()
        Me.toolCancel = New System.Windows.Forms.ToolStripButton()
        Me.toolPauseResume = New System.Windows.Forms.ToolStripButton()
        Me.lblJournalPeriodHeader = New Infragistics.Win.Misc.UltraLabel()
        Me.lblJournalPeriod = New Infragistics.Win.Misc.UltraLabel()
        Me.btnApprove = New System.Windows.Forms.Button()
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.lblTitleHeader = New Infragistics.Win.Misc.UltraLabel()
        Me.lblTitle = New Infragistics.Win.Misc.UltraLabel()
        Me.btnValidate = New System.Windows.Forms.Button()
        Me.grpEntityInfo = New Infragistics.Win.Misc.UltraGroupBox()
        Me.chkUseTimeStampDefter = New System.Windows.Forms.CheckBox()
        Me.cboDonem = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.chkUseTimeStampBerat = New System.Windows.Forms.CheckBox()
        Me.grpDefterWorkFlow = New Infragistics.Win.Misc.UltraGroupBox()
        Me.lblFlowStatus = New System.Windows.Forms.Label()
        Me.spFlowStatus = New SpinProgress.SpinProgress()
        Me.imgTinyWorkFlow = New System.Windows.Forms.PictureBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.btnArchieve = New System.Windows.Forms.Button()
        Me.btnDownloadBerat = New System.Windows.Forms.Button()
        Me.btnUploadBerat = New System.Windows.Forms.Button()
        Me.btnCreateBerat = New System.Windows.Forms.Button()
        Me.btnSignBook = New System.Windows.Forms.Button()
        Me.btnCreateBook = New System.Windows.Forms.Button()
        Me.pnlError = New System.Windows.Forms.Panel()
        Me.txtError = New System.Windows.Forms.TextBox()
        Me.bgWorker = New System.ComponentModel.BackgroundWorker()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.toolStripSirketSec.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpEntityInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEntityInfo.SuspendLayout()
        CType(Me.cboDonem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpDefterWorkFlow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDefterWorkFlow.SuspendLayout()
        CType(Me.imgTinyWorkFlow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlError.SuspendLayout()
        Me.SuspendLayout()
        '
        'toolStripSirketSec
        '
        Me.toolStripSirketSec.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.toolStripSirketSec.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolCancel, Me.toolPauseResume})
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
        'toolPauseResume
        '
        Me.toolPauseResume.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolPauseResume.Image = Global.Link.Genel.eDefter.UI.My.Resources.Resources.play
        Me.toolPauseResume.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolPauseResume.Name = "toolPauseResume"
        Me.toolPauseResume.Size = New System.Drawing.Size(28, 28)
        Me.toolPauseResume.Text = "Başlat"
        Me.toolPauseResume.ToolTipText = "e-Defter sürecini başlat"
        '
        'lblJournalPeriodHeader
        '
        Me.lblJournalPeriodHeader.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblJournalPeriodHeader.Location = New System.Drawing.Point(6, 23)
        Me.lblJournalPeriodHeader.Name = "lblJournalPeriodHeader"
        Me.lblJournalPeriodHeader.Size = New System.Drawing.Size(111, 25)
        Me.lblJournalPeriodHeader.TabIndex = 219
        Me.lblJournalPeriodHeader.Text = "Yevmiye Dönemi:"
        '
        'lblJournalPeriod
        '
        Me.lblJournalPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblJournalPeriod.Location = New System.Drawing.Point(123, 20)
        Me.lblJournalPeriod.Name = "lblJournalPeriod"
        Me.lblJournalPeriod.Size = New System.Drawing.Size(191, 23)
        Me.lblJournalPeriod.TabIndex = 1
        Me.lblJournalPeriod.Text = "Ocak 2014"
        '
        'btnApprove
        '
        Me.btnApprove.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnApprove.ImageIndex = 0
        Me.btnApprove.ImageList = Me.imgList
        Me.btnApprove.Location = New System.Drawing.Point(204, 39)
        Me.btnApprove.Name = "btnApprove"
        Me.btnApprove.Size = New System.Drawing.Size(110, 79)
        Me.btnApprove.TabIndex = 221
        Me.btnApprove.Tag = "1"
        Me.btnApprove.Text = "Onayla"
        Me.btnApprove.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnApprove.UseVisualStyleBackColor = True
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.SetKeyName(0, "books_preferences.png")
        Me.imgList.Images.SetKeyName(1, "data_ok.png")
        Me.imgList.Images.SetKeyName(2, "eDefter.png")
        '
        'picLogo
        '
        Me.picLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.lblTitleHeader.Location = New System.Drawing.Point(6, 49)
        Me.lblTitleHeader.Name = "lblTitleHeader"
        Me.lblTitleHeader.Size = New System.Drawing.Size(111, 25)
        Me.lblTitleHeader.TabIndex = 219
        Me.lblTitleHeader.Text = "İşletme Ünvanı:"
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(123, 49)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(383, 37)
        Me.lblTitle.TabIndex = 2
        Me.lblTitle.Text = "Örnek Teknoloji Hizmetleri Ltd. Şti."
        '
        'btnValidate
        '
        Me.btnValidate.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnValidate.ImageIndex = 1
        Me.btnValidate.ImageList = Me.imgList
        Me.btnValidate.Location = New System.Drawing.Point(42, 39)
        Me.btnValidate.Name = "btnValidate"
        Me.btnValidate.Size = New System.Drawing.Size(110, 79)
        Me.btnValidate.TabIndex = 221
        Me.btnValidate.Tag = "0"
        Me.btnValidate.Text = "Doğrula"
        Me.btnValidate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnValidate.UseVisualStyleBackColor = False
        '
        'grpEntityInfo
        '
        Me.grpEntityInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpEntityInfo.Controls.Add(Me.chkUseTimeStampDefter)
        Me.grpEntityInfo.Controls.Add(Me.cboDonem)
        Me.grpEntityInfo.Controls.Add(Me.chkUseTimeStampBerat)
        Me.grpEntityInfo.Controls.Add(Me.lblJournalPeriodHeader)
        Me.grpEntityInfo.Controls.Add(Me.picLogo)
        Me.grpEntityInfo.Controls.Add(Me.lblTitleHeader)
        Me.grpEntityInfo.Controls.Add(Me.lblJournalPeriod)
        Me.grpEntityInfo.Controls.Add(Me.lblTitle)
        Me.grpEntityInfo.Location = New System.Drawing.Point(12, 34)
        Me.grpEntityInfo.Name = "grpEntityInfo"
        Me.grpEntityInfo.Size = New System.Drawing.Size(697, 118)
        Me.grpEntityInfo.TabIndex = 223
        Me.grpEntityInfo.Text = "İşletme Bilgileri"
        '
        'chkUseTimeStampDefter
        '
        Me.chkUseTimeStampDefter.AutoSize = True
        Me.chkUseTimeStampDefter.Location = New System.Drawing.Point(123, 92)
        Me.chkUseTimeStampDefter.Name = "chkUseTimeStampDefter"
        Me.chkUseTimeStampDefter.Size = New System.Drawing.Size(167, 17)
        Me.chkUseTimeStampDefter.TabIndex = 3
        Me.chkUseTimeStampDefter.Text = "Zaman Damgalı Defter Hazırla"
        Me.chkUseTimeStampDefter.UseVisualStyleBackColor = True
        '
        'cboDonem
        '
        Me.cboDonem.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.cboDonem.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboDonem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.cboDonem.Location = New System.Drawing.Point(123, 23)
        Me.cboDonem.Name = "cboDonem"
        Me.cboDonem.Size = New System.Drawing.Size(193, 24)
        Me.cboDonem.TabIndex = 0
        Me.cboDonem.Visible = False
        '
        'chkUseTimeStampBerat
        '
        Me.chkUseTimeStampBerat.AutoSize = True
        Me.chkUseTimeStampBerat.Location = New System.Drawing.Point(296, 92)
        Me.chkUseTimeStampBerat.Name = "chkUseTimeStampBerat"
        Me.chkUseTimeStampBerat.Size = New System.Drawing.Size(163, 17)
        Me.chkUseTimeStampBerat.TabIndex = 4
        Me.chkUseTimeStampBerat.Text = "Zaman Damgalı Berat Hazırla"
        Me.chkUseTimeStampBerat.UseVisualStyleBackColor = True
        '
        'grpDefterWorkFlow
        '
        Me.grpDefterWorkFlow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpDefterWorkFlow.Controls.Add(Me.lblFlowStatus)
        Me.grpDefterWorkFlow.Controls.Add(Me.spFlowStatus)
        Me.grpDefterWorkFlow.Controls.Add(Me.imgTinyWorkFlow)
        Me.grpDefterWorkFlow.Controls.Add(Me.PictureBox8)
        Me.grpDefterWorkFlow.Controls.Add(Me.PictureBox7)
        Me.grpDefterWorkFlow.Controls.Add(Me.PictureBox6)
        Me.grpDefterWorkFlow.Controls.Add(Me.PictureBox4)
        Me.grpDefterWorkFlow.Controls.Add(Me.PictureBox3)
        Me.grpDefterWorkFlow.Controls.Add(Me.PictureBox2)
        Me.grpDefterWorkFlow.Controls.Add(Me.btnValidate)
        Me.grpDefterWorkFlow.Controls.Add(Me.btnArchieve)
        Me.grpDefterWorkFlow.Controls.Add(Me.btnDownloadBerat)
        Me.grpDefterWorkFlow.Controls.Add(Me.btnUploadBerat)
        Me.grpDefterWorkFlow.Controls.Add(Me.btnCreateBerat)
        Me.grpDefterWorkFlow.Controls.Add(Me.btnSignBook)
        Me.grpDefterWorkFlow.Controls.Add(Me.btnCreateBook)
        Me.grpDefterWorkFlow.Controls.Add(Me.btnApprove)
        Me.grpDefterWorkFlow.Controls.Add(Me.pnlError)
        Me.grpDefterWorkFlow.Location = New System.Drawing.Point(12, 159)
        Me.grpDefterWorkFlow.Name = "grpDefterWorkFlow"
        Me.grpDefterWorkFlow.Size = New System.Drawing.Size(697, 379)
        Me.grpDefterWorkFlow.TabIndex = 224
        Me.grpDefterWorkFlow.Text = "e-Defter Süreçleri"
        '
        'lblFlowStatus
        '
        Me.lblFlowStatus.Location = New System.Drawing.Point(247, 138)
        Me.lblFlowStatus.Name = "lblFlowStatus"
        Me.lblFlowStatus.Size = New System.Drawing.Size(290, 76)
        Me.lblFlowStatus.TabIndex = 224
        Me.lblFlowStatus.Text = "Lütfen bekleyiniz..."
        Me.lblFlowStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFlowStatus.Visible = False
        '
        'spFlowStatus
        '
        Me.spFlowStatus.BackColor = System.Drawing.Color.Transparent
        Me.spFlowStatus.BehindTransistionSegmentIsActive = False
        Me.spFlowStatus.Location = New System.Drawing.Point(207, 157)
        Me.spFlowStatus.Name = "spFlowStatus"
        Me.spFlowStatus.Size = New System.Drawing.Size(34, 35)
        Me.spFlowStatus.TabIndex = 223
        Me.spFlowStatus.TransistionSegment = 3
        Me.spFlowStatus.Visible = False
        '
        'imgTinyWorkFlow
        '
        Me.imgTinyWorkFlow.Image = CType(resources.GetObject("imgTinyWorkFlow.Image"), System.Drawing.Image)
        Me.imgTinyWorkFlow.Location = New System.Drawing.Point(561, 152)
        Me.imgTinyWorkFlow.Name = "imgTinyWorkFlow"
        Me.imgTinyWorkFlow.Size = New System.Drawing.Size(40, 40)
        Me.imgTinyWorkFlow.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgTinyWorkFlow.TabIndex = 222
        Me.imgTinyWorkFlow.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(158, 256)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(40, 35)
        Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox8.TabIndex = 222
        Me.PictureBox8.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(320, 256)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(40, 35)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox7.TabIndex = 222
        Me.PictureBox7.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(482, 256)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(40, 35)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox6.TabIndex = 222
        Me.PictureBox6.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(482, 58)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(40, 35)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 222
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(320, 58)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(40, 35)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 222
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(158, 58)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(40, 35)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 222
        Me.PictureBox2.TabStop = False
        '
        'btnArchieve
        '
        Me.btnArchieve.Image = Global.Link.Genel.eDefter.UI.My.Resources.Resources.archive
        Me.btnArchieve.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnArchieve.Location = New System.Drawing.Point(42, 233)
        Me.btnArchieve.Name = "btnArchieve"
        Me.btnArchieve.Size = New System.Drawing.Size(110, 79)
        Me.btnArchieve.TabIndex = 221
        Me.btnArchieve.Tag = "9"
        Me.btnArchieve.Text = "Arşive Gönder"
        Me.btnArchieve.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnArchieve.UseVisualStyleBackColor = True
        '
        'btnDownloadBerat
        '
        Me.btnDownloadBerat.Image = CType(resources.GetObject("btnDownloadBerat.Image"), System.Drawing.Image)
        Me.btnDownloadBerat.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDownloadBerat.Location = New System.Drawing.Point(204, 233)
        Me.btnDownloadBerat.Name = "btnDownloadBerat"
        Me.btnDownloadBerat.Size = New System.Drawing.Size(110, 79)
        Me.btnDownloadBerat.TabIndex = 221
        Me.btnDownloadBerat.Tag = "8"
        Me.btnDownloadBerat.Text = "Berat İndir"
        Me.btnDownloadBerat.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnDownloadBerat.UseVisualStyleBackColor = True
        '
        'btnUploadBerat
        '
        Me.btnUploadBerat.Image = CType(resources.GetObject("btnUploadBerat.Image"), System.Drawing.Image)
        Me.btnUploadBerat.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUploadBerat.Location = New System.Drawing.Point(366, 233)
        Me.btnUploadBerat.Name = "btnUploadBerat"
        Me.btnUploadBerat.Size = New System.Drawing.Size(110, 79)
        Me.btnUploadBerat.TabIndex = 221
        Me.btnUploadBerat.Tag = "7"
        Me.btnUploadBerat.Text = "Berat Yükle"
        Me.btnUploadBerat.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnUploadBerat.UseVisualStyleBackColor = True
        '
        'btnCreateBerat
        '
        Me.btnCreateBerat.Image = Global.Link.Genel.eDefter.UI.My.Resources.Resources.beratL
        Me.btnCreateBerat.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCreateBerat.Location = New System.Drawing.Point(528, 233)
        Me.btnCreateBerat.Name = "btnCreateBerat"
        Me.btnCreateBerat.Size = New System.Drawing.Size(110, 79)
        Me.btnCreateBerat.TabIndex = 221
        Me.btnCreateBerat.Tag = "5"
        Me.btnCreateBerat.Text = "Berat Oluştur"
        Me.btnCreateBerat.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCreateBerat.UseVisualStyleBackColor = True
        '
        'btnSignBook
        '
        Me.btnSignBook.Image = Global.Link.Genel.eDefter.UI.My.Resources.Resources.Edit
        Me.btnSignBook.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSignBook.Location = New System.Drawing.Point(528, 39)
        Me.btnSignBook.Name = "btnSignBook"
        Me.btnSignBook.Size = New System.Drawing.Size(110, 79)
        Me.btnSignBook.TabIndex = 221
        Me.btnSignBook.Tag = "4"
        Me.btnSignBook.Text = "Defter İmzala"
        Me.btnSignBook.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnSignBook.UseVisualStyleBackColor = True
        '
        'btnCreateBook
        '
        Me.btnCreateBook.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCreateBook.ImageIndex = 2
        Me.btnCreateBook.ImageList = Me.imgList
        Me.btnCreateBook.Location = New System.Drawing.Point(366, 39)
        Me.btnCreateBook.Name = "btnCreateBook"
        Me.btnCreateBook.Size = New System.Drawing.Size(110, 79)
        Me.btnCreateBook.TabIndex = 221
        Me.btnCreateBook.Tag = "2"
        Me.btnCreateBook.Text = "Defter Oluştur"
        Me.btnCreateBook.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCreateBook.UseVisualStyleBackColor = True
        '
        'pnlError
        '
        Me.pnlError.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlError.AutoScroll = True
        Me.pnlError.Controls.Add(Me.txtError)
        Me.pnlError.Location = New System.Drawing.Point(42, 124)
        Me.pnlError.Name = "pnlError"
        Me.pnlError.Size = New System.Drawing.Size(513, 103)
        Me.pnlError.TabIndex = 225
        '
        'txtError
        '
        Me.txtError.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtError.Location = New System.Drawing.Point(0, 0)
        Me.txtError.MaxLength = 2000000
        Me.txtError.Multiline = True
        Me.txtError.Name = "txtError"
        Me.txtError.ReadOnly = True
        Me.txtError.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtError.Size = New System.Drawing.Size(513, 103)
        Me.txtError.TabIndex = 227
        Me.txtError.Visible = False
        '
        'bgWorker
        '
        Me.bgWorker.WorkerSupportsCancellation = True
        '
        'frmDefterWorkFlow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(721, 550)
        Me.Controls.Add(Me.grpDefterWorkFlow)
        Me.Controls.Add(Me.grpEntityInfo)
        Me.Controls.Add(Me.toolStripSirketSec)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1100, 579)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(727, 579)
        Me.Name = "frmDefterWorkFlow"
        Me.Text = "E-Defter Oluşturma Paneli"
        Me.toolStripSirketSec.ResumeLayout(False)
        Me.toolStripSirketSec.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpEntityInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEntityInfo.ResumeLayout(False)
        Me.grpEntityInfo.PerformLayout()
        CType(Me.cboDonem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpDefterWorkFlow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDefterWorkFlow.ResumeLayout(False)
        CType(Me.imgTinyWorkFlow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlError.ResumeLayout(False)
        Me.pnlError.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
