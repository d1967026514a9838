<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHakkinda
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PropertyStorage1 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PropertyStorage2 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHakkinda))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PropertyStorage4 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PropertyStorage5 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PropertyStorage7 As Link.Common.Controls.PropertyStorage = New Link.Common.Controls.PropertyStorage
        Me.lblCompanyName = New Link.Common.Controls.WinEditors.WinLabel
        Me.lblLicencesText = New Link.Common.Controls.WinEditors.WinLabel
        Me.lblUyari = New Link.Common.Controls.WinEditors.WinLabel
        Me.lblLicences = New Link.Common.Controls.WinEditors.WinLabel
        Me.lblVersion = New Link.Common.Controls.WinEditors.WinLabel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblCompanyName
        '
        Appearance1.BorderColor = System.Drawing.Color.Transparent
        Appearance1.BorderColor3DBase = System.Drawing.Color.Transparent
        Appearance1.FontData.BoldAsString = "False"
        Appearance1.ForeColor = System.Drawing.Color.White
        Appearance1.TextHAlignAsString = "Left"
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblCompanyName.Appearance = Appearance1
        Me.lblCompanyName.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblCompanyName.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.Dotted
        PropertyStorage1.DataField = ""
        PropertyStorage1.IsHashed = False
        PropertyStorage1.IsPrimary = False
        PropertyStorage1.Path = ""
        PropertyStorage1.SELECT = ""
        Me.lblCompanyName.CustomProperties = PropertyStorage1
        Me.lblCompanyName.Font = New System.Drawing.Font("Arial Black", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblCompanyName.Location = New System.Drawing.Point(135, 12)
        Me.lblCompanyName.MyInducedDesignMode = False
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Navigator = Nothing
        Me.lblCompanyName.Padding = New System.Drawing.Size(5, 0)
        Me.lblCompanyName.Size = New System.Drawing.Size(435, 55)
        Me.lblCompanyName.TabIndex = 0
        '
        'lblLicencesText
        '
        Appearance4.BorderColor = System.Drawing.Color.Transparent
        Appearance4.BorderColor3DBase = System.Drawing.Color.Transparent
        Appearance4.ForeColor = System.Drawing.Color.White
        Appearance4.TextHAlignAsString = "Left"
        Appearance4.TextVAlignAsString = "Middle"
        Me.lblLicencesText.Appearance = Appearance4
        Me.lblLicencesText.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblLicencesText.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.Dotted
        PropertyStorage2.DataField = ""
        PropertyStorage2.IsHashed = False
        PropertyStorage2.IsPrimary = False
        PropertyStorage2.Path = ""
        PropertyStorage2.SELECT = ""
        Me.lblLicencesText.CustomProperties = PropertyStorage2
        Me.lblLicencesText.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblLicencesText.Location = New System.Drawing.Point(250, 115)
        Me.lblLicencesText.MyInducedDesignMode = False
        Me.lblLicencesText.Name = "lblLicencesText"
        Me.lblLicencesText.Navigator = Nothing
        Me.lblLicencesText.Padding = New System.Drawing.Size(5, 0)
        Me.lblLicencesText.Size = New System.Drawing.Size(333, 99)
        Me.lblLicencesText.TabIndex = 2
        Me.lblLicencesText.Text = resources.GetString("lblLicencesText.Text")
        '
        'lblUyari
        '
        Appearance2.BorderColor = System.Drawing.Color.Transparent
        Appearance2.BorderColor3DBase = System.Drawing.Color.Transparent
        Appearance2.FontData.BoldAsString = "False"
        Appearance2.ForeColor = System.Drawing.Color.White
        Appearance2.TextHAlignAsString = "Left"
        Appearance2.TextVAlignAsString = "Middle"
        Me.lblUyari.Appearance = Appearance2
        Me.lblUyari.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblUyari.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.Dotted
        PropertyStorage4.DataField = ""
        PropertyStorage4.IsHashed = False
        PropertyStorage4.IsPrimary = False
        PropertyStorage4.Path = ""
        PropertyStorage4.SELECT = ""
        Me.lblUyari.CustomProperties = PropertyStorage4
        Me.lblUyari.Font = New System.Drawing.Font("Arial", 15.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblUyari.Location = New System.Drawing.Point(250, 87)
        Me.lblUyari.MyInducedDesignMode = False
        Me.lblUyari.Name = "lblUyari"
        Me.lblUyari.Navigator = Nothing
        Me.lblUyari.Padding = New System.Drawing.Size(5, 0)
        Me.lblUyari.Size = New System.Drawing.Size(85, 30)
        Me.lblUyari.TabIndex = 3
        Me.lblUyari.Text = "UYARI"
        '
        'lblLicences
        '
        Appearance3.BorderColor = System.Drawing.Color.Transparent
        Appearance3.BorderColor3DBase = System.Drawing.Color.Transparent
        Appearance3.FontData.BoldAsString = "False"
        Appearance3.ForeColor = System.Drawing.Color.White
        Appearance3.TextHAlignAsString = "Left"
        Appearance3.TextVAlignAsString = "Middle"
        Me.lblLicences.Appearance = Appearance3
        Me.lblLicences.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblLicences.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.Dotted
        PropertyStorage5.DataField = ""
        PropertyStorage5.IsHashed = False
        PropertyStorage5.IsPrimary = False
        PropertyStorage5.Path = ""
        PropertyStorage5.SELECT = ""
        Me.lblLicences.CustomProperties = PropertyStorage5
        Me.lblLicences.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblLicences.Location = New System.Drawing.Point(250, 210)
        Me.lblLicences.MyInducedDesignMode = False
        Me.lblLicences.Name = "lblLicences"
        Me.lblLicences.Navigator = Nothing
        Me.lblLicences.Padding = New System.Drawing.Size(5, 0)
        Me.lblLicences.Size = New System.Drawing.Size(333, 30)
        Me.lblLicences.TabIndex = 4
        Me.lblLicences.Text = "T.C. Kültür Bakanlığı Sertifika No: 0107-34-007 105"
        '
        'lblVersion
        '
        Appearance5.BorderColor = System.Drawing.Color.Transparent
        Appearance5.BorderColor3DBase = System.Drawing.Color.Transparent
        Appearance5.FontData.BoldAsString = "False"
        Appearance5.ForeColor = System.Drawing.Color.White
        Appearance5.TextHAlignAsString = "Right"
        Appearance5.TextVAlignAsString = "Middle"
        Me.lblVersion.Appearance = Appearance5
        Me.lblVersion.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblVersion.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.Dotted
        PropertyStorage7.DataField = ""
        PropertyStorage7.IsHashed = False
        PropertyStorage7.IsPrimary = False
        PropertyStorage7.Path = ""
        PropertyStorage7.SELECT = ""
        Me.lblVersion.CustomProperties = PropertyStorage7
        Me.lblVersion.Font = New System.Drawing.Font("Arial", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(335, 73)
        Me.lblVersion.MyInducedDesignMode = False
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Navigator = Nothing
        Me.lblVersion.Padding = New System.Drawing.Size(5, 0)
        Me.lblVersion.Size = New System.Drawing.Size(245, 30)
        Me.lblVersion.TabIndex = 5
        '
        'Timer1
        '
        Me.Timer1.Interval = 10000
        '
        'frmHakkinda
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.Hakkinda
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(613, 357)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblLicences)
        Me.Controls.Add(Me.lblUyari)
        Me.Controls.Add(Me.lblLicencesText)
        Me.Controls.Add(Me.lblCompanyName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmHakkinda"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCompanyName As Link.Common.Controls.WinEditors.WinLabel
    Friend WithEvents lblLicencesText As Link.Common.Controls.WinEditors.WinLabel
    Friend WithEvents lblUyari As Link.Common.Controls.WinEditors.WinLabel
    Friend WithEvents lblLicences As Link.Common.Controls.WinEditors.WinLabel
    Friend WithEvents lblVersion As Link.Common.Controls.WinEditors.WinLabel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
