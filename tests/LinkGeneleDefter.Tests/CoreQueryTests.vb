Imports System.IO
Imports System.Windows.Forms
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports Xunit

' The searches over archived books: frmMizan's account drill-down and its voucher view.
<Collection("StandIns")>
Public Class CoreQueryTests
    ''' <summary>
    ''' Builds books from the shared journal object and drives frmMizan and SignController against
    ''' them, comparing grids and database rows with the journal's own detail table. The Mizan test
    ''' saves the loaded journal as an XBRL archive file, points the form's private root and period
    ''' lists at it, and checks one account's lines and one voucher against rows selected from the
    ''' copied detail. The signing test saves an unsigned book, inserts its documentInformation
    ''' record, registers the sign server and the PIN, then follows the record out of the sign step
    ''' and into the berat-number step.
    ''' </summary>
    Private ReadOnly _s As StandIns

    Public Sub New(s As StandIns)
        _s = s
        ' Joined before any form is made, so the screens use the fixture's work folder.
        ScreenSetup.Join(s.Work)
    End Sub

    <Fact>
    Public Sub Mizan_account_double_click_lists_its_lines_from_the_archived_book_and_a_line_opens_its_whole_voucher()
        ' March's journal as the program writes it, archived as root\VKN\year\month\.
        Dim jo = Generics.JournalObject
        jo.Document_Info.PeriodCoveredStart = New Defter.glDate(New Date(2024, 3, 1))
        jo.Document_Info.PeriodCoveredEnd = New Defter.glDate(New Date(2024, 3, 31))
        jo.Load()
        ' Copied so the expected rows cannot change when the journal object's data source is
        ' reused.
        Dim detail = jo.DataSource.Tables(1).Copy
        Dim root = Path.Combine(_s.Work, "mizanarsiv")
        Dim folder = Path.Combine(root, StandIns.Vkn, "2024", "03")
        Directory.CreateDirectory(folder)
        ' Named from the tax number, the year and month, the type letter and the part number.
        jo.CreateXbrlDocument().Save(Path.Combine(folder, StandIns.Vkn & "-202403-Y-000001.xml"))
        Dim acc = detail.Rows(0)("AccountSubID").ToString
        ' own holds every detail line of the first line's account: the lines the drill-down must
        ' show.
        Dim own = detail.Select("AccountSubID='" & acc & "'")

        Dim f As New frmMizan(1)
        ' The private root and the month and year lists are filled so the form searches only this
        ' archive and period.
        Ui.SetField(f, "_rootPath", root)
        CType(Ui.Member(f, "arrMonths"), ArrayList).Add(3)
        CType(Ui.Member(f, "arrYears"), ArrayList).Add(2024)
        Dim list = CType(Ui.Member(f, "grdListe"), Link.Common.Controls.LinkGrid)
        Dim accounts As New DataTable
        accounts.Columns.Add("AccountID")
        accounts.Rows.Add(acc)
        ' A one-row table holding just AccountID is enough for OpenSelectedHesap, which reads the
        ' account from the active row.
        list.DataSource = accounts
        list.ActiveRow = list.Rows(0)
        Ui.Invoke(f, "OpenSelectedHesap")

        Dim trans = CType(CType(Ui.Member(f, "grdIslem"), Link.Common.Controls.LinkGrid).DataSource, DataSet).Tables("Trans")
        Assert.Equal(own.Length, trans.Rows.Count)
        Assert.Equal(own.Length, CInt(Ui.Member(f, "_transCount")))
        ' Debit must total the amounts coded D and Credit the rest, so both sums match the same
        ' split of own's amounts.
        Assert.Equal(own.Where(Function(r) r("DebitCreditCode").ToString = "D").Sum(Function(r) CDec(r("amount"))), trans.Rows.Cast(Of DataRow).Sum(Function(r) CDec(r("Debit"))))
        Assert.Equal(own.Where(Function(r) r("DebitCreditCode").ToString <> "D").Sum(Function(r) CDec(r("amount"))), trans.Rows.Cast(Of DataRow).Sum(Function(r) CDec(r("Credit"))))

        ' Double-clicking the first line opens the voucher view of its entry; read and close it.
        Dim grid = CType(Ui.Member(f, "grdIslem"), Link.Common.Controls.LinkGrid)
        ' The lines sit in the first child band of the first top row, so the active row is a child
        ' row.
        grid.ActiveRow = grid.Rows(0).ChildBands(0).Rows(0)
        Dim voucher As DataTable = Nothing
        ' The double-click handler does not return while the voucher view is open, so a 200 ms
        ' timer reads the view's _dtView and closes it.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each o In Application.OpenForms.OfType(Of frmFisView).ToList
                                   voucher = CType(Ui.Member(o, "_dtView"), DataTable)
                                   o.Close()
                               Next
                           End Sub
        t.Start()
        Ui.Invoke(f, "grdTrans_DoubleClickRow", grid, Nothing)
        t.Stop()
        f.Close()

        Dim first = trans.Rows(0)
        ' An entry is identified by its line counter together with its document reference; the
        ' voucher must show all its detail lines.
        Dim entry = detail.Select("LineNumberCounter=" & first("lineNumberCounter").ToString & " AND DocumentReference='" & first("documentReference").ToString & "'")
        Assert.NotNull(voucher)
        Assert.Equal(entry.Length, voucher.Rows.Count)
        ' The voucher balances: total debit equals total credit.
        Assert.Equal(voucher.Rows.Cast(Of DataRow).Sum(Function(r) CDec(r("Debit"))), voucher.Rows.Cast(Of DataRow).Sum(Function(r) CDec(r("Credit"))))
    End Sub

    <Fact>
    Public Sub SignController_signs_the_periods_unsigned_books_on_the_sign_server_and_marks_them_signed()
        ' A created, unsigned journal part of January 2030 as the service's create step leaves it.
        Dim jo = Generics.JournalObject
        jo.Document_Info.PeriodCoveredStart = New Defter.glDate(New Date(2024, 3, 1))
        jo.Document_Info.PeriodCoveredEnd = New Defter.glDate(New Date(2024, 3, 31))
        ' The file's content comes from the loaded period, while its record below claims the
        ' period SignFiles is asked for.
        jo.Load()
        Dim folder = Path.Combine(_s.Work, "imza")
        Directory.CreateDirectory(folder)
        Dim name = StandIns.Vkn & "-203001-Y-000001.xml"
        ' Saved with an .unsigned suffix; after signing, the signed book is expected under the
        ' plain name.
        jo.CreateXbrlDocument().Save(Path.Combine(folder, name & ".unsigned"))
        Dim user = Generics.MuhasebeDal_Helper
        user.Parameters("p") = folder
        user.Parameters("n") = name
        user.Parameters("t") = Defter.DefterType.journal.ToString
        ' Period bounds are stored as whole OLE Automation day numbers.
        user.Parameters("s") = CLng(New Date(2030, 1, 1).ToOADate)
        user.Parameters("e") = CLng(New Date(2030, 1, 31).ToOADate)
        ' This must be the only record the sign step finds for the period, as the Assert.Single
        ' below checks.
        user.ExecuteNonQuery("INSERT INTO documentInformation (batchID, uniqueID, entityIdentifier, entriesType, periodCoveredStart, periodCoveredEnd, documentId, documentPath, documentName, documentStatus, createdVia) VALUES ('', 'YEV2030000001', '" & StandIns.Vkn & "', @t, @s, @e, 1, @p, @n, 2, 0)")

        ' The sign server of the definitions, holding the card's PIN.
        Dim master As New DALHelper(New Link.Common.Data.DAL(Link.Common.Data.ConnectionTypes.masterconn, False, False, False))
        Dim up = Link.Common.Utils.Generics.Config.AppSettings.Settings("GIBServiceAddress").Value
        ' Kept for Finally; the sign service reads its folder from this variable, pointed next at
        ' the work folder.
        Dim dir = Environment.GetEnvironmentVariable(Link.Genel.Signature.SignService.FOLDER_ENVIRONMENT_VARIABLE)
        Try
            Environment.SetEnvironmentVariable(Link.Genel.Signature.SignService.FOLDER_ENVIRONMENT_VARIABLE, Path.Combine(_s.Work, "imzasunucu"))
            master.Parameters("v") = up
            master.ExecuteNonQuery("DELETE FROM SIN WHERE SSection='EDefterServices'")
            master.ExecuteNonQuery("INSERT INTO SIN (SSection, SEntry, SValue) VALUES ('EDefterServices', '1', @v)")
            Assert.True(Link.Genel.Signature.SignService.Initialize(up))
            ' The PIN is passed through EncryptText before being saved on the service; both calls
            ' must report success.
            Assert.True(Link.Genel.Signature.SignService.SavePIN2Service(StandIns.Vkn, Link.Common.Security.Cryptography.Tools.EncryptText(StandIns.Pin), ""))

            Assert.Single(Defter.GetDocuments_InPeriod("", 2030, 1, Defter.DefterSteps.SignDocuments))
            Dim c As New SignController
            c.SignFiles("", 2030, 1, False)

            ' The plain-named file must now carry a valid signature.
            Assert.True(jo.XadesSigner.validateSignature(Path.Combine(folder, name)))
            Assert.Equal(CInt(Defter.DefterStatus.Signed), CInt(user.ExecuteScalar("SELECT documentStatus FROM documentInformation WHERE uniqueID='YEV2030000001'")))
            Assert.Empty(Defter.GetDocuments_InPeriod("", 2030, 1, Defter.DefterSteps.SignDocuments))
            ' Signing moves the record out of the sign step's query and into the berat-number
            ' step's.
            Assert.Single(Defter.GetDocuments_InPeriod("", 2030, 1, Defter.DefterSteps.CreateDefterBeratNumber))
        Finally
            master.ExecuteNonQuery("DELETE FROM SIN WHERE SSection='EDefterServices'")
            user.ExecuteNonQuery("DELETE FROM documentInformation WHERE uniqueID='YEV2030000001'")
            Environment.SetEnvironmentVariable(Link.Genel.Signature.SignService.FOLDER_ENVIRONMENT_VARIABLE, dir)
        End Try
    End Sub
End Class
