Imports System.Globalization
Imports System.Xml
Imports Link.Common.Admin
Imports Link.Common.Data

' What the adapter tells about the accounting program: companies, fiscal year, tax number,
' currency, users. A class (DefterFactory finds the adapter's one by its direct base's name).
Public MustInherit Class IExtension

    Protected _userProfile As Object

    Private _dal As DAL
    ' The company database the adapter reads; by default the shared one of Generics.
    Public Property Dal As DAL
        Get
            If _dal Is Nothing Then Return Generics.MuhasebeDal
            Return _dal
        End Get
        Set(value As DAL)
            _dal = value
        End Set
    End Property

    Public ReadOnly Property MasterDal As DAL
        Get
            Return Generics.MasterDal
        End Get
    End Property

    Public MustOverride Sub SetEBookApplicationType()
    Public MustOverride Function LoadCompanies(ByVal userId As String) As DataSet
    Public MustOverride ReadOnly Property MaliYil As Integer
    Public MustOverride ReadOnly Property MaliYilBaslangicAy As Integer
    Public MustOverride ReadOnly Property VergiKimlikNumarasi As String
    Public MustOverride ReadOnly Property UserName As String
    Public MustOverride ReadOnly Property UserProfile As MembershipProfile.ProfileLevels
    Public MustOverride Function GetPeriodDal(ByVal tarih As Long, ByVal defaultDal As DAL) As DAL
    Public MustOverride Function GetProductIdDocument() As XmlDocument
    Public MustOverride Function GetLatestElementOfProductId() As String
    Public MustOverride Function CompanyDataFromPreviousPeriod() As DataRow
    Public MustOverride Function TasfiyeTarihiGetir(ByVal vkn As String) As Defter.glDate
    Public MustOverride Function GeneralDefinitionDataFromPreviousPeriod() As DataTable
    Public MustOverride Function GetUserList() As DataTable

    ' The book currency; Turkish lira unless the adapter reads another.
    Public Overridable ReadOnly Property EBookCurrencyCode As String
        Get
            Return "TRY"
        End Get
    End Property

    ' True for an ISO 4217 code of a known region's currency.
    Public Function ValidateCurrencyCode(ByVal code As String) As Boolean
        If String.IsNullOrEmpty(code) OrElse code.Length <> 3 Then Return False
        For Each c In CultureInfo.GetCultures(CultureTypes.SpecificCultures)
            Try
                If String.Equals(New RegionInfo(c.Name).ISOCurrencySymbol, code, StringComparison.OrdinalIgnoreCase) Then Return True
            Catch
            End Try
        Next
        Return False
    End Function

    ' Points the company connection (userconn) at the chosen database and drops the cached one.
    Public Sub SetCompanyDb(ByVal dbName As String, ByVal serverOrBranch As String)
        Link.Common.Utils.Generics.ChangeConnectionStringSetting("userconn", Link.Common.Utils.Generics.ConnectionStringSectionType.DbName, dbName, False)
        Generics.MuhasebeDal = Nothing
        _dal = Nothing
    End Sub

    ' An entityInformation-shaped row (every column of the company's table where it exists, as
    ' frmEntityInformation reads them all) from what the accounting program knows: the tax number
    ' and the fiscal year.
    Public Function CompanyDataFromErp() As DataRow
        Dim dt As DataTable = Nothing
        Try
            dt = Dal.ExecuteDataTable("SELECT * FROM entityInformation WHERE 1=0")
        Catch
        End Try
        If dt Is Nothing Then dt = New DataTable("entityInformation")
        If Not dt.Columns.Contains("entityIdentifier") Then dt.Columns.Add("entityIdentifier", GetType(String))
        For Each c In {"fiscalYearStart", "fiscalYearEnd", "lastJournalPeriodStart"}
            If Not dt.Columns.Contains(c) Then dt.Columns.Add(c, GetType(Long))
        Next
        Dim r = dt.NewRow
        ' Counters and dates start at zero: the form reads them as numbers.
        For Each c As DataColumn In dt.Columns
            If c.DataType IsNot GetType(String) AndAlso c.DataType IsNot GetType(Boolean) Then r(c) = 0
        Next
        r("entityIdentifier") = VergiKimlikNumarasi
        Dim startMonth = MaliYilBaslangicAy
        If startMonth < 1 OrElse startMonth > 12 Then startMonth = 1
        Dim start As New Date(MaliYil, startMonth, 1)
        r("fiscalYearStart") = CLng(start.ToOADate)
        r("fiscalYearEnd") = CLng(start.AddYears(1).AddDays(-1).ToOADate)
        dt.Rows.Add(r)
        Return r
    End Function

    ' The fiscal periods a company offers at login: <Periods><Period ID Name Start End/></Periods>.
    Public Function LoadPeriods(ByVal companyId As String, ByVal loginName As String, ByVal onlyActive As Boolean) As XmlDocument
        Dim doc = Generics.LoadSafeXML("<Periods></Periods>", False)
        Dim row = CompanyDataFromErp()
        Dim n As XmlNode = doc.CreateElement("Period")
        AddAttribute(n, "ID", companyId)
        AddAttribute(n, "Name", MaliYil.ToString)
        AddAttribute(n, "Start", row("fiscalYearStart").ToString)
        AddAttribute(n, "End", row("fiscalYearEnd").ToString)
        doc.DocumentElement.AppendChild(n)
        Return doc
    End Function

    Protected Sub AddAttribute(ByVal node As XmlNode, ByVal name As String, ByVal value As String)
        Dim a = node.OwnerDocument.CreateAttribute(name)
        a.Value = value
        node.Attributes.Append(a)
    End Sub

End Class
