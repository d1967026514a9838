Imports System.Reflection
Imports System.Windows.Forms
Imports Link.Common.Data
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports Xunit

' The e-Defter panel (menu DEFTER_PANEL, frmDefterWorkFlow) on the first seeded company's next
' period: its step buttons, clicked as a user does (who pauses the flow, which would else go on to
' the next step, up to the berats), the tax detail dialog answered with its OK button.
<Collection("StandIns")>
Public Class WorkFlowTests
    Implements IDisposable

    Private ReadOnly _db As New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False))
    Private _dialogs As New List(Of String)

    Public Sub New(s As StandIns)
        ScreenSetup.Join(s.Work)
        ' the PIN frmMain's start took from the card
        Generics.JournalObject.XadesSigner.smartCardPin = StandIns.Pin
        Generics.LedgerObject.XadesSigner.smartCardPin = StandIns.Pin
        ' a new period's flow starts with no saved step
        _db.ExecuteNonQuery("DELETE FROM SIN WHERE SSection='EDefterWorkFlow'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' the panel's books are marked as its own; other screens' tests start unmarked
        Generics.JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.None
        _db.ExecuteNonQuery("DELETE FROM SIN WHERE SSection='EDefterWorkFlow' OR (SSection='General' AND SEntry='MaxDefterKayitSayisi')")
        ScreenSetup.ClearFolderLevels()
    End Sub

    Private Shared Function Ctl(Of T)(panel As Form, name As String) As T
        Return CType(panel.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(panel), T)
    End Function

    ' The panel as the menu opens it, on the company's stored state (as frmMain's start loads it).
    Private Function OpenPanel() As frmDefterWorkFlow
        Dim row = _db.ExecuteDataTable("SELECT * FROM entityInformation").Rows(0)
        Generics.JournalObject.Entity_Information.Load(row)
        Generics.LedgerObject.Entity_Information.Load(row)
        Dim panel As New frmDefterWorkFlow()
        panel.Show()
        Return panel
    End Function

    ' Clicks a step button, pauses the flow (unless told not to) and waits for the steps it runs;
    ' the dialogs they open are answered: the tax detail's with OK, any other is noted and closed
    ' (or given the answer).
    Private Sub RunStep(panel As frmDefterWorkFlow, button As String, Optional pause As Boolean = True, Optional answer As DialogResult = DialogResult.Cancel)
        Dim done = False, worker = Ctl(Of System.ComponentModel.BackgroundWorker)(panel, "bgWorker")
        AddHandler worker.RunWorkerCompleted, Sub() done = Not worker.IsBusy
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                   If TypeOf f Is frmVergiDetayi Then
                                       Ctl(Of ToolStripButton)(f, "toolOk").PerformClick()
                                   ElseIf f IsNot panel AndAlso f.Modal Then
                                       _dialogs.Add(String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                       f.DialogResult = answer
                                   End If
                               Next
                           End Sub
        t.Start()
        Ctl(Of Button)(panel, button).PerformClick()
        If pause AndAlso worker.IsBusy Then Ctl(Of ToolStripButton)(panel, "toolPauseResume").PerformClick()
        Dim until = Now.AddSeconds(90)
        Do Until done OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        t.Stop()
        Assert.True(done, button & " çalışmadı: " & String.Join(" | ", _dialogs))
    End Sub

    Private Function Documents(first As Date) As DataRow()
        _db.Parameters("s") = CLng(first.ToOADate)
        _db.Parameters("e") = CLng(first.AddMonths(1).AddDays(-1).ToOADate)
        Return _db.ExecuteDataTable("SELECT * FROM documentInformation WHERE periodCoveredStart>=@s AND periodCoveredEnd<=@e AND entriesType='journal' ORDER BY uniqueID").Select()
    End Function

    <Fact>
    Public Sub Panel_validates_and_approves_the_next_month_in_parts_and_opened_again_takes_the_month_up_again_to_its_berat_upload()
        Generics.MaxDefterKayitSayisi = 6
        Dim panel = OpenPanel()
        Dim before = Generics.JournalObject.Entity_Information
        Dim first = Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate
        Assert.Equal(If(before.LastJournalPeriodEnd.ToJulian = 0, New Date(2024, 1, 1), before.LastJournalPeriodEnd.ToDate.AddDays(1)), first)
        Assert.Equal(first.ToString("MMMM yyyy"), Ctl(Of Control)(panel, "lblJournalPeriod").Text)
        Dim lastLine = before.LastJournalLineNumber, lastUnique = before.LastJournalUniqueId

        RunStep(panel, "btnValidate")
        Assert.Empty(_dialogs)
        Assert.False(Ctl(Of Control)(panel, "txtError").Visible, Ctl(Of Control)(panel, "txtError").Text)
        Dim detail = Generics.JournalObject.DataSource.Tables("Detail")
        Assert.True(detail.Rows.Count > 6)
        Assert.All(detail.Select(), Sub(r) Assert.Equal(0, CInt(r("validation"))))
        Assert.Equal("e-Defter süreci durduruldu!", Ctl(Of Control)(panel, "lblFlowStatus").Text)

        RunStep(panel, "btnApprove")
        Assert.False(Ctl(Of Control)(panel, "txtError").Visible, Ctl(Of Control)(panel, "txtError").Text)
        ' the ERP's lines numbered on from the last approved one, the parts of at most 6 lines
        ' ending on whole entries, one after the other, the company's last journal moved on
        Dim parts = Documents(first)
        Assert.True(parts.Length >= 2)
        Dim erp = _db.ExecuteDataTable("SELECT MHS004_YevmiyeSiraNo AS n, MHS004_MaddeNo AS m FROM MHS004 WHERE MHS004_IslemTarihi>=@s AND MHS004_IslemTarihi<=@e ORDER BY MHS004_YevmiyeSiraNo").Select()
        Assert.Equal(Enumerable.Range(CInt(lastLine) + 1, detail.Rows.Count), erp.Select(Function(r) CInt(r("n"))))
        Dim entry = Function(n As Decimal) CInt(erp.First(Function(r) CInt(r("n")) = n)("m"))
        Dim prevLine = lastLine
        For k = 0 To parts.Length - 1
            Dim p = parts(k)
            Assert.Equal("YEV" & first.Year & (lastUnique + k + 1).ToString("000000"), p("uniqueID"))
            Assert.InRange(CDec(p("lastJournalLineNumber")) - prevLine, 1, 6)
            Assert.Equal(entry(CDec(p("lastJournalLineNumber"))), CInt(p("lastJournalLineNumberCounter")))
            If k < parts.Length - 1 Then Assert.NotEqual(entry(CDec(p("lastJournalLineNumber")) + 1), CInt(p("lastJournalLineNumberCounter")))
            Assert.Equal(CInt(Defter.DefterStatus.Recalculate), CInt(p("documentStatus")))
            prevLine = CDec(p("lastJournalLineNumber"))
        Next
        Dim entity = _db.ExecuteDataTable("SELECT * FROM entityInformation").Rows(0)
        Assert.Equal(CLng(first.AddMonths(1).AddDays(-1).ToOADate), CLng(entity("lastJournalPeriodEnd")))
        Assert.Equal(prevLine, CDec(entity("lastJournalLineNumber")))
        Assert.Equal(lastUnique + parts.Length, CInt(entity("lastJournalUniqueId")))
        Assert.Equal(CInt(erp.Last()("m")), CInt(entity("lastJournalLineNumberCounter")))
        Assert.Equal(Generics.JournalObject.Entity_Information.LastJournalPeriodEnd, Generics.LedgerObject.Entity_Information.LastJournalPeriodEnd)

        ' the step went on to "Defter Oluştur": the panel opened again takes the month up again
        ' with both steps done, and runs on to "Berat Oluştur"
        panel.Close()
        panel = OpenPanel()
        Assert.Equal(Drawing.Color.SpringGreen, Ctl(Of Button)(panel, "btnApprove").BackColor)
        Assert.Equal(first.ToString("MMMM yyyy"), Ctl(Of Control)(panel, "lblJournalPeriod").Text)
        ScreenSetup.SetFolderLevels("journal", "ledger") ' the books where a later start's archive check looks for them
        RunStep(panel, "btnCreateBook", pause:=False)
        Assert.StartsWith("Berat dosyaları başarıyla oluşturuldu!", Ctl(Of Control)(panel, "lblFlowStatus").Text)
        ' opened again it is still on the month, the steps up to the berats done, and "Berat Yükle" sends them
        panel.Close()
        panel = OpenPanel()
        Assert.Equal(first.ToString("MMMM yyyy"), Ctl(Of Control)(panel, "lblJournalPeriod").Text)
        Assert.Equal(Drawing.Color.SpringGreen, Ctl(Of Button)(panel, "btnCreateBerat").BackColor)
        RunStep(panel, "btnUploadBerat", answer:=DialogResult.Yes)
        Assert.All(Documents(first), Sub(r) Assert.Equal(CInt(Defter.DefterStatus.BeratGonderildi), CInt(r("documentStatus"))))
        panel.Close()
    End Sub

    <Fact>
    Public Sub Panel_refuses_a_month_with_an_unbalanced_entry_and_logs_it()
        Dim panel = OpenPanel()
        Dim first = Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate
        _db.Parameters("s") = CLng(first.ToOADate)
        _db.Parameters("e") = CLng(first.AddMonths(1).AddDays(-1).ToOADate)
        Dim line = _db.ExecuteDataTable("SELECT MHS004_Row_ID, MHS004_FisNo FROM MHS004 WHERE MHS004_IslemTarihi>=@s AND MHS004_IslemTarihi<=@e AND MHS004_BorcAlacak=0 ORDER BY MHS004_Row_ID").Rows(0)
        _db.Parameters("id") = line(0)
        _db.ExecuteNonQuery("UPDATE MHS004 SET MHS004_Tutar=MHS004_Tutar+1 WHERE MHS004_Row_ID=@id")
        Try
            RunStep(panel, "btnValidate")
            Assert.StartsWith("Doğrulama hatası.", Ctl(Of Control)(panel, "txtError").Text)
            Dim header = Generics.JournalObject.DataSource.Tables("Header")
            Dim bad = header.Select("validation>0").Single()
            Assert.Equal(CInt(line(1)), CInt(bad("EntryNumber")))
            Assert.Equal(CInt(Link.Genel.eDefter.Utils.Journal.JournalValidation.ToplamTutarBorcAlacakUyusmazligi), CInt(bad("validation")))
            _db.Parameters("m") = "%fiş " & line(1).ToString & " %"
            Assert.NotEmpty(_db.ExecuteDataTable("SELECT * FROM journalLog WHERE messageType=2 AND message LIKE @m").Rows)
            ' "Onayla" stays the step after "Doğrula", the month unapproved
            Assert.NotEqual(Drawing.Color.SpringGreen, Ctl(Of Button)(panel, "btnValidate").BackColor)
            Assert.Empty(Documents(first))
        Finally
            _db.ExecuteNonQuery("UPDATE MHS004 SET MHS004_Tutar=MHS004_Tutar-1 WHERE MHS004_Row_ID=@id")
            panel.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Panel_opened_with_an_expired_card_is_disabled()
        Dim card = Environment.GetEnvironmentVariable("EDEFTER_CARD_PFX")
        Dim expired = IO.Path.Combine(IO.Path.GetDirectoryName(card), "expired", "SmartCard.pfx")
        Link.Genel.Signature.SignatureHelper.MakeTestCard(expired, StandIns.Vkn, StandIns.Pin, -1)
        Environment.SetEnvironmentVariable("EDEFTER_CARD_PFX", expired)
        Dim row = _db.ExecuteDataTable("SELECT * FROM entityInformation").Rows(0)
        Generics.JournalObject.Entity_Information.Load(row)
        Dim panel As New frmDefterWorkFlow() With {.RunSilent = True}
        Try
            panel.Show()
            Assert.False(Ctl(Of Control)(panel, "grpDefterWorkFlow").Enabled)
            Assert.NotEmpty(_db.ExecuteDataTable("SELECT * FROM journalLog WHERE message LIKE 'Mali mührünüzün sertifika geçerlilik süresi dolmuştur%'").Rows)
        Finally
            Environment.SetEnvironmentVariable("EDEFTER_CARD_PFX", card)
            panel.Close()
        End Try
    End Sub

End Class
