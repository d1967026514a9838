Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms
Imports Link.Common.Data
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports Xunit

' "E-Defter İşlemlerini Geri Al" (menu DEFTER_ROLLBACK, frmDefterRollback): its "Geri Al" button on
' the first seeded company's last month, made through the panel's own steps (GibTests).
<Collection("StandIns")>
Public Class RollbackTests
    Implements IDisposable
    Private ReadOnly _db As New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False))

    Private ReadOnly _s As StandIns

    Public Sub New(s As StandIns)
        _s = s
        ' the ledger's archive folder and the card's PIN, as GibTests sets them
        Call New GibTests(s).GetHashCode()
        ScreenSetup.SetFolderLevels("journal", "ledger")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ScreenSetup.ClearFolderLevels()
    End Sub

    ' A month approved, its books made and signed and its berats made (with the month's trial balance).
    Private Shared Function MadeMonth(ByRef first As Date) As frmDefterWorkFlow
        Dim panel = GibTests.PanelOnNextPeriod(first)
        For Each stp In {"ResumeWorkFlow", "CreateJournal", "CreateLedger", "SignBooks", "CreateBerat"}
            Ui.Invoke(panel, stp)
        Next
        Return panel
    End Function

    ' The entity's last-journal fields and the ERP's journal lock (GEN14MHS).
    Private Function State() As String
        Dim e = _db.ExecuteDataTable("SELECT lastJournalPeriodStart, lastJournalPeriodEnd, lastJournalLineNumber, lastJournalLineNumberCounter, lastJournalUniqueId FROM entityInformation").Rows(0)
        Dim gen = _db.ExecuteDataTable("SELECT GENId, FieldName, FieldValue FROM GEN14MHS ORDER BY GENId, FieldName").Rows.Cast(Of DataRow)
        Return String.Join("|", e.ItemArray.Concat(gen.SelectMany(Function(r) r.ItemArray)))
    End Function

    Private Function Count(sql As String, first As Date) As Integer
        _db.Parameters("s") = CLng(first.ToOADate)
        _db.Parameters("e") = CLng(first.AddMonths(1).AddDays(-1).ToOADate)
        _db.Parameters("ds") = first
        _db.Parameters("de") = first.AddMonths(1).AddDays(-1)
        Return CInt(_db.ExecuteScalar(sql))
    End Function

    ' The form as the menu opens it, on the company's stored state.
    Private Shared Function Open() As frmDefterRollback
        Dim row = New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False)).ExecuteDataTable("SELECT * FROM entityInformation").Rows(0)
        Generics.JournalObject.Entity_Information.Load(row)
        Generics.LedgerObject.Entity_Information.Load(row)
        Dim form As New frmDefterRollback()
        form.Show()
        Return form
    End Function

    ' Clicks "Geri Al" and answers Yes; the messages shown, then the form's status line.
    Private Shared Function GeriAl(form As frmDefterRollback) As List(Of Object)
        Dim done = False
        AddHandler CType(Ui.Member(form, "bgWorker"), BackgroundWorker).RunWorkerCompleted, Sub() done = True
        Dim shown = Ui.WithDialogs(Sub()
                                       Ui.Invoke(form, "btnRollback_Click", Nothing, EventArgs.Empty)
                                       Dim until = Now.AddSeconds(120)
                                       Do Until done OrElse Now > until
                                           Application.DoEvents()
                                           Threading.Thread.Sleep(20)
                                       Loop
                                       Assert.True(done)
                                   End Sub, Function(t) DialogResult.Yes)
        shown.Add(CType(Ui.Member(form, "lblFlowStatus"), Control).Text)
        Return shown
    End Function

    <Fact>
    Public Sub Geri_Al_takes_back_the_last_month_with_its_files_and_rows_and_refuses_one_sent_to_GIB()
        Dim first As Date
        MadeMonth(first)
        Dim before = State()
        MadeMonth(first)
        Const Docs = "SELECT COUNT(*) FROM documentInformation WHERE periodCoveredStart>=@s AND periodCoveredEnd<=@e"
        Const Balance = "SELECT COUNT(*) FROM BalanceSheet WHERE balanceDate>=@ds AND balanceDate<=@de"
        Dim files = Directory.GetFiles(ScreenSetup.Archive, "*-" & first.ToString("yyyyMM") & "-*", SearchOption.AllDirectories)
        Assert.Equal(5, files.Length) ' Y, K, YB, KB and the report berat DR
        Assert.True(Count(Balance, first) > 0)

        Dim shown = GeriAl(Open())
        Assert.True(shown.Any(Function(m) CStr(m).Contains("başarıyla")), String.Join(" | ", shown))
        Assert.Equal(0, Count(Docs, first))
        Assert.Equal(0, Count(Balance, first))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM journalLog WHERE postingDate>=@s AND postingDate<=@e", first))
        Assert.All(files, Sub(f) Assert.False(File.Exists(f), f))
        ' the month's upload time is over (DeletionPeriodCheck): its books and berats are moved aside
        Assert.All(files.Where(Function(f) Not f.Contains("-DR-")), Sub(f) Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(f), "iptal edilen-silinenler", Path.GetFileName(f))), f))
        Assert.Equal(before, State())
        ' the panel offers the month again
        Dim panel As New frmDefterWorkFlow()
        panel.Show()
        Assert.Equal(first.Month, CInt(Ui.Member(panel, "_periodMonth")))
        panel.Close()

        ' The month again, its berats sent to GİB: GİB holds them, the rollback stops. An
        ' administrator picks the month from the months made (the latest chosen).
        Dim again As Date
        panel = MadeMonth(again)
        Assert.Equal(first, again)
        Ui.WithDialogs(Sub() Ui.Invoke(panel, "UploadBerat"), Function(t) DialogResult.Yes)
        Dim sent = Count(Docs, first)
        Dim ext = Generics.ExtensionObject
        Dim profile = GetType(IExtension).GetField("_userProfile", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        profile.SetValue(ext, Link.Common.Admin.MembershipProfile.ProfileLevels.Administrator)
        Try
            Dim form = Open()
            Dim months = CType(Ui.Member(form, "cboDonem"), Infragistics.Win.UltraWinEditors.UltraComboEditor)
            Assert.True(months.Visible)
            Assert.Equal(first, CDate(months.SelectedItem.DataValue))
            Assert.Equal(first.AddMonths(-1), CDate(months.Items(months.Items.Count - 2).DataValue))
            shown = GeriAl(form)
            form.Close()
        Finally
            profile.SetValue(ext, Nothing)
        End Try
        Assert.Contains("GİB'na gönderilmiş. Geri alma işlemi yapılamaz!", CStr(shown.Last()))
        Assert.Equal(sent, Count(Docs, first))
        Assert.True(Count(Balance, first) > 0)
    End Sub

    <Fact>
    Public Sub Command_line_B_takes_back_the_last_month_and_ends_with_its_code()
        Dim first As Date
        MadeMonth(first)
        Dim before = State()
        MadeMonth(first)
        Assert.Equal(110, New MainWindowTests(_s).Batch("B", "YNS00001", "YNS00001", "ADMIN", "sifre1"))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM documentInformation WHERE periodCoveredStart>=@s AND periodCoveredEnd<=@e", first))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM BalanceSheet WHERE balanceDate>=@ds AND balanceDate<=@de", first))
        Assert.Equal(before, State())
    End Sub

End Class
