Imports System.IO
Imports Link.Common.Data
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports CG = Link.Common.Utils.Generics

' Joins the program's book objects for the first seeded company as frmMain's start does
' (InitializeDefter, the company choice, LinkInitialize and CreateDataStructure), with the entity
' row frmEntityInformation would save and the archive folder frmDefinitions would set.
Public Module ScreenSetup
    Public Archive As String

    ' The company and both books as a fresh start reads them: the next month is the fresh one (panel
    ' tests approve months), no earlier book's origin (screen or panel) kept.
    Public Sub FreshStart()
        Dim row = New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False)).ExecuteDataTable("SELECT * FROM entityInformation").Rows(0)
        For Each book As Defter In {Generics.JournalObject, Generics.LedgerObject}
            book.Entity_Information.Load(row)
            book.Document_Info.CreatedVia = Defter.DefterCreatedVia.None
        Next
    End Sub

    ' Runs body with the card's PIN remembered, as frmSmartCardPin keeps it, so the signing asks for none.
    Public Sub WithPin(body As Action)
        Dim settings = CG.Config.AppSettings.Settings
        settings.Add("SCData" & StandIns.Vkn, Link.Common.Admin.Tools.EncryptText(StandIns.Pin).ToString())
        Try
            body()
        Finally
            settings.Remove("SCData" & StandIns.Vkn)
        End Try
    End Sub

    ' The folder levels frmDefinitions saves under an archive root (VKN\year\month), for the given
    ' books ("journal", "ledger"); ClearFolderLevels takes them away again.
    Public Sub SetFolderLevels(ParamArray books As String())
        Dim master As New DALHelper(New DAL(ConnectionTypes.masterconn, False, False, False))
        For Each book In books
            master.Parameters("s") = "EDefterPath_" & book
            For Each level In {"kirilim1|@entityIdentifier", "kirilim2|@fiscalYear", "kirilim3|@journalPeriodMonth"}
                master.Parameters("e") = level.Split("|"c)(0)
                master.Parameters("v") = level.Split("|"c)(1)
                master.ExecuteNonQuery("DELETE FROM SIN WHERE SSection=@s AND SEntry=@e")
                master.ExecuteNonQuery("INSERT INTO SIN (SSection, SEntry, SValue) VALUES (@s, @e, @v)")
            Next
        Next
    End Sub

    Public Sub ClearFolderLevels()
        Call New DALHelper(New DAL(ConnectionTypes.masterconn, False, False, False)).ExecuteNonQuery("DELETE FROM SIN WHERE SSection IN ('EDefterPath_journal', 'EDefterPath_ledger') AND SEntry LIKE 'kirilim%'")
    End Sub

    Public Sub Join(work As String)
        If Archive IsNot Nothing Then Return
        Generics.InitializeApplication()
        Generics.JournalObject = DefterFactory.CreateJournalObject()
        Generics.LedgerObject = DefterFactory.CreateLedgerObject()
        Generics.ExtensionObject = DefterFactory.CreateExtensionObject()
        Generics.ExtensionObject.SetCompanyDb("YNS00001", "")
        CG.ChangeConnectionStringSetting("userconn", CG.ConnectionStringSectionType.DbName, CG.DetailDbName, False)
        CG.ChangeConnectionStringSetting("userconn", CG.ConnectionStringSectionType.Password, "PSW" & CG.DetailDbName.Substring(3), False)
        Link.Common.Metabase.MetaBase.UpdateTableVersions(ConnectionTypes.masterconn, False, Link.Common.Metabase.MetaBase.WaitingType.None)
        Link.Common.Metabase.MetaBase.UpdateTableVersions(ConnectionTypes.Detail, False, Link.Common.Metabase.MetaBase.WaitingType.None)
        Dim detail As New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False))
        If detail.ExecuteDataTable("SELECT * FROM entityInformation").Rows.Count = 0 Then
            detail.Parameters("vkn") = "1234567890"
            detail.Parameters("bas") = CLng(New Date(2024, 1, 1).ToOADate)
            detail.Parameters("bit") = CLng(New Date(2024, 12, 31).ToOADate)
            detail.ExecuteNonQuery("INSERT INTO entityInformation (entityIdentifier, batchID, fiscalYearStart, fiscalYearEnd, lastJournalPeriodStart, lastJournalPeriodEnd, lastJournalLineNumber, lastJournalLineNumberCounter, katmaDegereTabi, organizationDescription) VALUES (@vkn, '', @bas, @bit, 0, 0, 0, 0, 1, 'Deneme A.Ş.')")
        End If
        Dim row = detail.ExecuteDataTable("SELECT * FROM entityInformation").Rows(0)
        Generics.JournalObject.Entity_Information.Load(row)
        Generics.LedgerObject.Entity_Information.Load(row)
        Archive = Path.Combine(work, "arsiv")
        Directory.CreateDirectory(Archive)
        Dim master As New DALHelper(New DAL(ConnectionTypes.masterconn, False, False, False))
        For Each tip In {Defter.DefterType.journal, Defter.DefterType.ledger}
            master.Parameters("s") = "EDefterPath_" & tip.ToString
            master.Parameters("v") = Archive
            master.ExecuteNonQuery("DELETE FROM SIN WHERE SSection=@s AND SEntry='root'")
            master.ExecuteNonQuery("INSERT INTO SIN (SSection, SEntry, SValue) VALUES (@s, 'root', @v)")
        Next
    End Sub
End Module
