Imports System.Reflection
Imports Link.Common.Data
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports Xunit

' The YNS start behind the dialogs, on the first seeded company: the program's tables as
' LinkInitialize sets them up, the entity information frmEntityInformation fills from the ERP
' when the company has none, and the licence check frmMain makes, which the licence client refuses.
<Collection("StandIns")>
Public Class StartTests

    <Fact>
    Public Sub Start_sets_up_the_company_tables_fills_the_entity_information_and_the_licence_check_refuses()
        Generics.InitializeApplication()
        Generics.JournalObject = DefterFactory.CreateJournalObject()
        Generics.LedgerObject = DefterFactory.CreateLedgerObject()
        Generics.ExtensionObject = DefterFactory.CreateExtensionObject()
        Generics.ExtensionObject.SetCompanyDb("YNS00001", "")
        Link.Common.Metabase.MetaBase.UpdateTableVersions(ConnectionTypes.Detail, False, Link.Common.Metabase.MetaBase.WaitingType.None)
        Dim detail As New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False))
        For Each table In {"documentInformation", "entityInformation", "SIN"}
            detail.Parameters("name") = table
            Assert.NotNull(detail.ExecuteScalar("SELECT name FROM sysobjects WHERE xtype='U' AND name=@name"))
        Next

        Dim f As New frmEntityInformation(detail.ExecuteDataTable("SELECT * FROM entityInformation WHERE 1=0"))
        GetType(frmEntityInformation).GetMethod("LoadData", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
        Assert.Equal(StandIns.Vkn, Generics.JournalObject.Entity_Information.XbrlIdentifier)
        Assert.Equal(New Date(2024, 1, 1), Generics.JournalObject.Entity_Information.FiscalYearStart.ToDate)

        Dim licence = DefterFactory.CreateLicenseManager()
        Assert.ThrowsAny(Of Exception)(Sub()
                                           licence.CheckProduct()
                                           licence.ClientIntialize()
                                           licence.LoginProduct()
                                       End Sub)
        f.Dispose()
    End Sub

End Class
