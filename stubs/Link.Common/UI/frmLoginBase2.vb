' Stand-in for the maker's framework part Link.Common.UI.frmLoginBase2: the sign-in dialog. The
' program fills its product, company and period lists through its events and checks the user in
' BeforeLoginClick; the dialog then validates the user through ASP.NET Membership.
Imports System.Web.Security
Imports System.Xml
Imports Link.Common.Controls.WinEditors

Namespace Link.Common.UI

    Public Class frmLoginBase2
        Inherits Form

        Public Enum enumLoginColors
            Blue = 0
            Black = 1
            Silver = 2
        End Enum

        Public Event ProductIdItemsRequested(ByVal cmbPrdctId As WinComboEditor)
        Public Event ProductIdChanged(ByVal prdctId As String)
        Public Event CompanyItemsRequested(ByVal cmbSirket As WinComboEditor)
        Public Event CompanyIdSelected(ByVal CompanyId As String, ByRef XmlDoc As XmlDocument)
        Public Event BeforeLoginClick(ByVal Username As String, ByVal strPadw As String)
        Public Event AfterLoginClick(ByVal Logged As Boolean, ByVal CompanyID As String, ByVal CompanyName As String, ByVal BranchID As String, ByVal BranchName As String)

        Private ReadOnly lblTitle As New Label() With {.Location = New Point(12, 10), .Size = New Size(356, 24), .Font = New Font("Verdana", 11, FontStyle.Bold)}
        Private ReadOnly lblVersion As New Label() With {.Location = New Point(12, 36), .Size = New Size(356, 18)}
        Private ReadOnly picImage As New PictureBox() With {.Location = New Point(300, 10), .Size = New Size(64, 64), .SizeMode = PictureBoxSizeMode.Zoom}
        Private ReadOnly lblProduct As New Label() With {.Text = "Ürün", .Location = New Point(12, 80), .Size = New Size(100, 20)}
        Private ReadOnly cmbProduct As New WinComboEditor() With {.Location = New Point(120, 78), .Size = New Size(248, 21), .DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList}
        Private ReadOnly lblUser As New Label() With {.Text = "Kullanıcı", .Location = New Point(12, 108), .Size = New Size(100, 20)}
        Private ReadOnly txtUser As New TextBox() With {.Location = New Point(120, 106), .Size = New Size(248, 21)}
        Private ReadOnly lblPassword As New Label() With {.Text = "Şifre", .Location = New Point(12, 136), .Size = New Size(100, 20)}
        Private ReadOnly txtPassword As New TextBox() With {.Location = New Point(120, 134), .Size = New Size(248, 21), .UseSystemPasswordChar = True}
        Private ReadOnly lblCompany As New Label() With {.Text = "Şirket", .Location = New Point(12, 164), .Size = New Size(100, 20)}
        Private ReadOnly cmbCompany As New WinComboEditor() With {.Location = New Point(120, 162), .Size = New Size(248, 21), .DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList}
        Private ReadOnly lblBranch As New Label() With {.Text = "Dönem", .Location = New Point(12, 192), .Size = New Size(100, 20)}
        Private ReadOnly cmbBranch As New ComboBox() With {.Location = New Point(120, 190), .Size = New Size(248, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Private ReadOnly btnOK As New Button() With {.Text = "Giriş", .Location = New Point(212, 226), .Size = New Size(75, 25)}
        Private ReadOnly btnCancel As New Button() With {.Text = "Vazgeç", .Location = New Point(293, 226), .Size = New Size(75, 25), .DialogResult = DialogResult.Cancel}
        Private _loadingProducts As Boolean

        Public Property DoUpdates As Boolean
        Public Property LoginStyle As enumLoginColors
        Public Property SolidAppearance As Boolean
        Public Property LockAppearance As Boolean
        Public Property CreateUserOnMasterDB As Boolean
        Public Property ProductId As String
        ' Set when the product was changed: the program must start again with it.
        Public Property NeedRestart As Boolean

        Public Sub New()
            Controls.AddRange(New Control() {lblTitle, lblVersion, picImage, lblProduct, cmbProduct, lblUser, txtUser, lblPassword, txtPassword, lblCompany, cmbCompany, lblBranch, cmbBranch, btnOK, btnCancel})
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(380, 262)
            AcceptButton = btnOK
            CancelButton = btnCancel
            Text = "Giriş"
            AddHandler txtUser.Validated, Sub(s, e) LoadCompanies()
            AddHandler cmbCompany.SelectedIndexChanged, Sub(s, e) LoadPeriods()
            AddHandler cmbProduct.SelectedIndexChanged, AddressOf ProductSelected
            AddHandler btnOK.Click, AddressOf Login
        End Sub

        Public Property LoginText As String
            Get
                Return lblTitle.Text
            End Get
            Set(value As String)
                lblTitle.Text = value
                Text = value
            End Set
        End Property

        Public Property Version As String
            Get
                Return lblVersion.Text
            End Get
            Set(value As String)
                lblVersion.Text = value
            End Set
        End Property

        Public Property Company As String
            Get
                Return lblCompany.Text
            End Get
            Set(value As String)
                lblCompany.Text = value
            End Set
        End Property

        Public Property Branch As String
            Get
                Return lblBranch.Text
            End Get
            Set(value As String)
                lblBranch.Text = value
            End Set
        End Property

        Public Property ApplicationImage As Image
            Get
                Return picImage.Image
            End Get
            Set(value As Image)
                picImage.Image = value
            End Set
        End Property

        Public ReadOnly Property Username As String
            Get
                Return txtUser.Text
            End Get
        End Property

        Public Property Password As String
            Get
                Return txtPassword.Text
            End Get
            Set(value As String)
                txtPassword.Text = value
            End Set
        End Property

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            _loadingProducts = True
            RaiseEvent ProductIdItemsRequested(cmbProduct)
            For i As Integer = 0 To cmbProduct.Items.Count - 1
                If String.Equals(ItemValue(cmbProduct.Items(i)), ProductId, StringComparison.OrdinalIgnoreCase) Then cmbProduct.SelectedIndex = i
            Next
            _loadingProducts = False
            lblProduct.Visible = cmbProduct.Items.Count > 0
            cmbProduct.Visible = lblProduct.Visible
        End Sub

        Private Shared Function ItemValue(ByVal item As Object) As String
            Dim listItem As Infragistics.Win.ValueListItem = TryCast(item, Infragistics.Win.ValueListItem)
            If listItem IsNot Nothing Then Return Convert.ToString(listItem.DataValue)
            Return Convert.ToString(item)
        End Function

        Private Sub ProductSelected(ByVal sender As Object, ByVal e As EventArgs)
            If _loadingProducts OrElse cmbProduct.SelectedItem Is Nothing Then Return
            Dim value As String = ItemValue(cmbProduct.SelectedItem)
            If String.Equals(value, ProductId, StringComparison.OrdinalIgnoreCase) Then Return
            ProductId = value
            RaiseEvent ProductIdChanged(value)
            NeedRestart = True
        End Sub

        Private Sub LoadCompanies()
            If txtUser.Text.Length = 0 Then Return
            RaiseEvent CompanyItemsRequested(cmbCompany)
            If cmbCompany.Items.Count > 0 AndAlso cmbCompany.SelectedIndex < 0 Then cmbCompany.SelectedIndex = 0
        End Sub

        ' The periods of the chosen company: each element under the document's root, its ID
        ' attribute (or its name) as the value and its text as the caption.
        Private Sub LoadPeriods()
            cmbBranch.Items.Clear()
            If cmbCompany.SelectedItem Is Nothing Then Return
            Dim doc As XmlDocument = Nothing
            RaiseEvent CompanyIdSelected(ItemValue(cmbCompany.SelectedItem), doc)
            If doc Is Nothing OrElse doc.DocumentElement Is Nothing Then Return
            For Each node As XmlNode In doc.DocumentElement.ChildNodes
                If node.NodeType <> XmlNodeType.Element Then Continue For
                Dim id As XmlAttribute = node.Attributes("ID")
                cmbBranch.Items.Add(New Infragistics.Win.ValueListItem(If(id Is Nothing, node.Name, id.Value), node.InnerText))
            Next
            If cmbBranch.Items.Count > 0 Then cmbBranch.SelectedIndex = cmbBranch.Items.Count - 1
        End Sub

        Private Sub Login(ByVal sender As Object, ByVal e As EventArgs)
            If cmbCompany.Items.Count = 0 Then LoadCompanies()
            RaiseEvent BeforeLoginClick(Username, Password)
            Dim logged As Boolean
            Try
                logged = Membership.ValidateUser(Username, Password)
            Catch ex As Exception
                MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            Dim companyId As String = String.Empty, companyName As String = String.Empty
            Dim branchId As String = String.Empty, branchName As String = String.Empty
            If cmbCompany.SelectedItem IsNot Nothing Then
                companyId = ItemValue(cmbCompany.SelectedItem)
                companyName = cmbCompany.Text
            End If
            If cmbBranch.SelectedItem IsNot Nothing Then
                branchId = ItemValue(cmbBranch.SelectedItem)
                branchName = cmbBranch.Text
            End If
            RaiseEvent AfterLoginClick(logged, companyId, companyName, branchId, branchName)
            If logged Then
                DialogResult = DialogResult.OK
            Else
                MessageBox.Show(Me, "Kullanıcı adı veya şifre hatalı!", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Sub

    End Class

End Namespace
