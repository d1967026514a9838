Imports Link.Genel.eDefter.UI
Imports Xunit

' The YNS adapter, as the program's DefterFactory loads it from appSettings ApplicationAdapter,
' running its own queries on the seeded ERP through the SQL Server stand-in.
<Collection("StandIns")>
Public Class AdapterTests

    <Fact>
    Public Sub Adapter_lists_the_seeded_companies_and_reads_the_chosen_ones_fiscal_year_and_tax_number()
        Dim ext = DefterFactory.CreateExtensionObject()
        Assert.Equal("YNSExtension", ext.GetType().Name)
        Dim companies = ext.LoadCompanies("")
        Dim names = companies.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("VTADI"))).OrderBy(Function(s) s).ToArray()
        Assert.Equal({"YNS00001", "YNS00002"}, names)

        ext.SetCompanyDb("YNS00001", "")
        Assert.Equal(2024, ext.MaliYil)
        Assert.Equal(StandIns.Vkn, ext.VergiKimlikNumarasi)
    End Sub

End Class
