Imports System.ComponentModel
Imports System.IO
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports Ionic.Zip
Imports Link.Common.Data
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports Xunit

' Archiving: the panel's "Arşive Gönder", frmDefterArsiv and frmDefterHistory's cloud actions, with
' the time-stamp and cloud storage stand-ins. The signed books, berats, report berat and GİB berats
' of December 2019 are made as the book, berat and GİB steps leave them.
<Collection("StandIns")>
Public Class ArchiveTests
    Implements IDisposable

    ''' <summary>
    ''' Every host process started by Host is kept here, so Dispose can kill the ones still running
    ''' when the test ends.
    ''' </summary>
    Private ReadOnly _hosts As New List(Of Process)
    Private ReadOnly _folder, _cloud, _tsConfig As String
    Private ReadOnly _db As New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False))

    ''' <summary>
    ''' Each test gets its own pair of host processes on free ports. The cloud storage host's port
    ''' goes into the CloudServiceAddress setting, and the time-stamp host's port goes into the
    ''' signature config file.
    ''' </summary>
    Public Sub New(s As StandIns)
        ScreenSetup.Join(s.Work)
        _cloud = Path.Combine(s.Work, "cloud")
        Dim cloudPort = Host("CloudStorage.exe", "--data """ & _cloud & """")
        Dim tsaPort = Host("TimeStampServer.exe", "--data """ & Path.Combine(s.Work, "tsa") & """")
        ' the settings as frmDefinitions' backup and time-stamp tabs keep them
        Link.Common.Utils.Generics.Config.AppSettings.Settings("CloudServiceAddress").Value = $"http://127.0.0.1:{cloudPort}/"
        ' Dispose sets this back to 0. The first test also sets 0 while archiving and then
        ' restores 5 before the history screen uploads.
        Cloud.CloudType(True) = 5
        Cloud.CompanyCode = StandIns.Vkn
        Cloud.UserName = "arsiv"
        Cloud.Padw = "gizli"
        ' The path is kept in a field because Dispose deletes the file again.
        _tsConfig = Generics.ConfigPath & Link.Genel.Signature.SignatureHelper.CONFIG_FILE
        File.WriteAllText(_tsConfig, $"<xml-signature-config xmlns=""http://uekae.tubitak.gov.tr/xml/signature#""><timestamp-server><host>http://127.0.0.1:{tsaPort}/</host></timestamp-server></xml-signature-config>")
        ' Books sit under the archive folder by tax number, year and month. InCloud expects the
        ' same year and month folders under the cloud data folder.
        _folder = Path.Combine(ScreenSetup.Archive, StandIns.Vkn, "2019", "12")
        Directory.CreateDirectory(_folder)
        ' LIKE with three underscores matches any three characters followed by 2019, such as
        ' YEV2019000001 or KEB2019000001. This clears the rows Book inserts, so a run does not
        ' find rows left by an earlier one.
        _db.ExecuteNonQuery("DELETE FROM documentInformation WHERE uniqueID LIKE '___2019%'")
    End Sub

    ''' <summary>
    ''' Processes that already exited are skipped, because Process.Kill fails on a process that has
    ''' exited.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Cloud.CloudType(True) = 0
        File.Delete(_tsConfig)
        For Each p In _hosts
            If Not p.HasExited Then p.Kill()
        Next
    End Sub

    ''' <summary>
    ''' A free port is found by binding a listener to port 0, reading the port the system assigned
    ''' and releasing it. The exe is then started under mono with that port followed by the extra
    ''' arguments.
    ''' </summary>
    Private Function Host(exe As String, args As String) As Integer
        Dim free As New TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Dim port = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        _hosts.Add(Process.Start(New ProcessStartInfo("mono", $"""{Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exe)}"" --port {port} {args}") With {.UseShellExecute = False, .RedirectStandardOutput = True}))
        ' Readiness is polled with up to 100 connection attempts 200 ms apart, about 20 seconds in
        ' all. The first connection that succeeds returns the port.
        For i = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", port)
                End Using
                Return port
            Catch ex As SocketException
                Threading.Thread.Sleep(200)
            End Try
        Next
        ' This is reached only when none of the attempts connected.
        Throw New InvalidOperationException(exe & " did not start")
    End Function

    ' A signed part: book, berat and GİB berat (zipped when asked) and its row in status Imzalandi, not in the cloud as a new row starts.
    Private Function Book(kind As String, no As Integer, Optional gibZipped As Boolean = False) As String
        ' For kind Y and no 1, the name is the tax number followed by -201912-Y-000001. The berat
        ' swaps -Y- for -YB-, and the GİB berat adds the GIB- prefix to the berat name.
        Dim name = $"{StandIns.Vkn}-201912-{kind}-{no:000000}"
        Dim beratName = name.Replace($"-{kind}-", $"-{kind}B-")
        ' uniqueID is YEV for a journal and KEB otherwise, then 2019 and the six-digit number.
        ' This is the pattern the constructor's delete matches.
        Dim uniqueID = If(kind = "Y", "YEV", "KEB") & "2019" & no.ToString("000000")
        Dim type = If(kind = "Y", Defter.DefterType.Journal, Defter.DefterType.Ledger).ToString
        ' All three files carry the same minimal XBRL document info for December 2019. They differ
        ' only in entriesComment, which holds each file's own name.
        For Each f In {name, beratName, "GIB-" & beratName}
            File.WriteAllText(Path.Combine(_folder, f & ".xml"), "<xbrli:xbrl xmlns:xbrli=""http://www.xbrl.org/2003/instance"" xmlns:gl-cor=""http://www.xbrl.org/int/gl/cor/2006-10-25""><gl-cor:accountingEntries><gl-cor:documentInfo>" &
                $"<gl-cor:entriesType>{type}</gl-cor:entriesType><gl-cor:uniqueID>{uniqueID}</gl-cor:uniqueID><gl-cor:entriesComment>{f}</gl-cor:entriesComment>" &
                "<gl-cor:periodCoveredStart>2019-12-01</gl-cor:periodCoveredStart><gl-cor:periodCoveredEnd>2019-12-31</gl-cor:periodCoveredEnd></gl-cor:documentInfo></gl-cor:accountingEntries></xbrli:xbrl>")
        Next
        ' When zipping is asked for, the GİB berat XML goes into a zip at its root and the XML is
        ' then deleted, so the folder keeps only the .zip.
        If gibZipped Then
            Using z As New ZipFile
                z.AddFile(Path.Combine(_folder, "GIB-" & beratName & ".xml"), "")
                z.Save(Path.Combine(_folder, "GIB-" & beratName & ".zip"))
            End Using
            File.Delete(Path.Combine(_folder, "GIB-" & beratName & ".xml"))
        End If
        _db.Parameters("u") = uniqueID
        _db.Parameters("t") = type
        ' The period bounds are stored as whole OLE Automation day numbers.
        _db.Parameters("s") = CLng(New Date(2019, 12, 1).ToOADate)
        _db.Parameters("e") = CLng(New Date(2019, 12, 31).ToOADate)
        _db.Parameters("no") = no
        _db.Parameters("p") = _folder
        _db.Parameters("n") = name & ".xml"
        _db.Parameters("b") = beratName & ".xml"
        _db.Parameters("id") = Guid.NewGuid
        ' The status is written as the integer value of Imzalandi, and UUID is a fresh Guid for
        ' each book.
        _db.ExecuteNonQuery("INSERT INTO documentInformation (batchID, uniqueID, entityIdentifier, entriesType, periodCoveredStart, periodCoveredEnd, documentId, documentPath, documentName, beratName, documentStatus, createdVia, UUID) " &
                            "VALUES ('', @u, '1234567890', @t, @s, @e, @no, @p, @n, @b, " & CInt(Defter.DefterStatus.Imzalandi) & ", 2, @id)")
        Return name
    End Function

    ''' <summary>
    ''' Rows(0) throws when no row has that document name, so a missing book fails the test here.
    ''' </summary>
    Private Function Row(name As String) As DataRow
        _db.Parameters("n") = name & ".xml"
        Return _db.ExecuteDataTable("SELECT documentStatus, sentToCloud FROM documentInformation WHERE documentName=@n").Rows(0)
    End Function

    Private Function InCloud(file As String) As Boolean
        Return IO.File.Exists(Path.Combine(_cloud, StandIns.Vkn, "arsiv", StandIns.Vkn, "2019", "12", file))
    End Function

    <Fact>
    Public Sub Panel_archives_the_signed_period_the_history_sends_it_to_the_cloud_and_frmDefterArsiv_one_more_book_with_time_stamps_whose_cloud_copy_comes_back()
        ' The journal's GİB berat is zipped and the ledger's is left as XML, so both forms go
        ' through archiving.
        Dim journal = Book("Y", 1, gibZipped:=True), ledger = Book("K", 1)
        Dim archived = 0
        ' archived counts EDefterArsivlendi events. The assert after the worker steps expects
        ' exactly one for the period.
        AddHandler Generics.JournalObject.EDefterArsivlendi, Sub() archived += 1

        ' The book report and its GİB copy are written only as XML. The cloud asserts later expect
        ' both as zips.
        Dim report = Path.Combine(_folder, $"{StandIns.Vkn}-201912-DR-000001")
        File.WriteAllText(report & ".xml", "<defterRaporu/>")
        File.WriteAllText(Path.Combine(_folder, "GIB-" & Path.GetFileName(report) & ".xml"), "<defterRaporu/>")
        ' the period LoadJournalPeriod would choose
        Generics.JournalObject.Document_Info.PeriodCoveredStart = New Defter.glDate(New Date(2019, 12, 1))
        Generics.JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(New Date(2019, 12, 31))
        Dim panel As New frmDefterWorkFlow
        ' The panel's period is placed straight into its private fields.
        Ui.SetField(panel, "_periodYear", 2019)
        Ui.SetField(panel, "_periodMonth", 12)
        Dim work As New DoWorkEventArgs(Defter.DefterSteps.SaveDocument)
        ' archived before the backup account was set up: nothing goes to the cloud yet
        Cloud.CloudType(True) = 0
        ' DoWork and then RunWorkerCompleted are invoked on this thread. RunWorkerCompleted
        ' receives the result that DoWork left in work.Result.
        Ui.Invoke(panel, "bgWorker_DoWork", panel, work)
        Ui.WithDialogs(Sub() Ui.Invoke(panel, "bgWorker_RunWorkerCompleted", panel, New RunWorkerCompletedEventArgs(work.Result, Nothing, False)))
        Cloud.CloudType(True) = 5
        Assert.Equal(1, archived)
        ' frmDefterHistory's "Buluta Yükle" sends every archived book not sent yet and marks it sent;
        ' pressed again, it has none left.
        Dim main As New Form With {.IsMdiContainer = True}
        main.Show()
        Dim history = Ui.Opened(New frmDefterHistory, main)
        ' Click returns the messages shown. The success text is looked for in the last one.
        Assert.Contains("e-Defter döküman(lar)ınız yedekleme hesabınıza başarıyla yüklendi.", CStr(JournalScreenTests.Click(history, "toolLateSendToCloud").Last()))
        For Each name In {journal, ledger}
            Assert.Equal(CInt(Defter.DefterStatus.Archived), CInt(Row(name)("documentStatus")))
            Assert.Equal(1, CInt(Row(name)("sentToCloud")))
            ' Each book's berat name is derived the same way as in Book, for journal and ledger
            ' alike.
            Dim berat = name.Replace("-Y-", "-YB-").Replace("-K-", "-KB-")
            For Each z In {name, berat, "GIB-" & berat}
                Assert.True(File.Exists(Path.Combine(_folder, z & ".zip")), z)
                Assert.True(InCloud(z & ".zip"), z)
            Next
        Next
        ' The zipped journal GİB berat must not reappear as loose XML after archiving.
        Assert.False(File.Exists(Path.Combine(_folder, "GIB-" & journal.Replace("-Y-", "-YB-") & ".xml")))
        Assert.True(InCloud(Path.GetFileName(report) & ".zip") AndAlso InCloud("GIB-" & Path.GetFileName(report) & ".zip"))
        ' On the second click exactly one message is expected, saying everything is already
        ' uploaded.
        Assert.Equal("e-Defter döküman(lar)ınızın tamamı yedekleme hesabınıza yüklenmiş.", CStr(Assert.Single(JournalScreenTests.Click(history, "toolLateSendToCloud"))))

        ' one more book through frmDefterArsiv, its GİB berat dropped as a zip from elsewhere, time-stamped
        Dim other = Book("Y", 2)
        ' The zip is built outside the period folder. The assert after archiving expects a file
        ' with its name inside the folder as well.
        Dim chosen = Path.Combine(ScreenSetup.Archive, "GIB-" & other.Replace("-Y-", "-YB-") & ".zip")
        Using z As New ZipFile
            z.AddFile(Path.Combine(_folder, "GIB-" & other.Replace("-Y-", "-YB-") & ".xml"), "")
            z.Save(chosen)
        End Using
        Dim form As New frmDefterArsiv
        form.Show()
        Dim drop As New DataObject(DataFormats.FileDrop, {chosen})
        Ui.Invoke(form, "txtBerat_DragDrop", form, New DragEventArgs(drop, 0, 0, 0, DragDropEffects.All, DragDropEffects.All))
        Ui.Member(form, "chkSignWithArchive").Checked = True
        Dim sin = Generics.MuhasebeDal_Helper
        ' A workflow SIN section with LastActivityStep 9 is seeded, so the count after archiving
        ' shows that the whole section was removed.
        sin.ExecuteNonQuery("DELETE FROM SIN WHERE SSection='EDefterWorkFlow'")
        sin.ExecuteNonQuery("INSERT INTO SIN (SSection, SEntry, SValue) VALUES ('EDefterWorkFlow', 'LastActivityStep', '9')")
        ' WithDialogs returns the messages shown. On failure they are joined into the assert
        ' message.
        Dim said = Ui.WithDialogs(Sub() Ui.Invoke(form, "toolOk_Click", form, EventArgs.Empty))
        Assert.True(said.Any(Function(m) CStr(m).Contains("Başarıyla arşivlendi")), String.Join(" | ", said))
        Assert.Equal(CInt(Defter.DefterStatus.Archived), CInt(Row(other)("documentStatus")))
        Assert.Equal(0, CInt(sin.ExecuteScalar("SELECT COUNT(*) FROM SIN WHERE SSection='EDefterWorkFlow'")))
        Assert.True(File.Exists(Path.Combine(_folder, Path.GetFileName(chosen))))
        ' The archived book zip holds the book XML and its .tst time-stamp token.
        Using z = ZipFile.Read(Path.Combine(_folder, other & ".zip"))
            ' the token's message imprint is the book's SHA-256
            Dim token = BitConverter.ToString(Read(z(other & ".xml.tst")))
            ' Both the token and the hash are turned into hex text by BitConverter, so Contains
            ' finds the hash bytes anywhere inside the token.
            Assert.Contains(BitConverter.ToString(SHA256.Create().ComputeHash(Read(z(other & ".xml")))), token)
        End Using
        Assert.True(InCloud(other & ".zip"))

        ' frmDefterHistory shows it sent and downloads it back
        Ui.Invoke(history, "LoadDefterHistory")
        Dim grid = CType(Ui.Member(history, "grdListe"), Infragistics.Win.UltraWinGrid.UltraGrid)
        ' Single fails unless exactly one grid row carries this document name.
        Dim gridRow = grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow).Single(Function(r) r.Cells("documentName").Value.ToString = other & ".xml")
        Assert.Equal(1, CInt(gridRow.Cells("sentToCloud").Value))
        ' what is missing comes back, what is there is not written over
        Dim beratZip = Path.Combine(_folder, other.Replace("-Y-", "-YB-") & ".zip"), kept = File.GetLastWriteTimeUtc(Path.Combine(_folder, other & ".zip"))
        File.Delete(Path.Combine(_folder, other & ".xml"))
        File.Delete(beratZip)
        ' The download result is read by reflection through its Result and Message members.
        ' Message becomes the failure text.
        Dim result = Ui.Invoke(history, "DownloadEBookDocumentsFromCloud", gridRow)
        Assert.True(CBool(Ui.Member(result, "Result")), CStr(Ui.Member(result, "Message")))
        Assert.True(File.Exists(Path.Combine(_folder, other & ".xml")) AndAlso File.Exists(beratZip))
        Assert.Equal(kept, File.GetLastWriteTimeUtc(Path.Combine(_folder, other & ".zip")))
        main.Close()
    End Sub

    <Fact>
    Public Sub frmDefterArsiv_refuses_a_file_that_is_no_berat_with_its_message_and_then_archives_nothing()
        ' A well-formed XML file that is not a berat, placed outside the period folder.
        Dim notBerat = Path.Combine(ScreenSetup.Archive, "not-a-berat.xml")
        File.WriteAllText(notBerat, "<fatura><no>1</no></fatura>")
        Dim good = Book("Y", 3)
        Dim form As New frmDefterArsiv
        form.Show()
        ' a good berat is chosen first, the file that is none after it
        Dim drop As New DataObject(DataFormats.FileDrop, {Path.Combine(_folder, "GIB-" & good.Replace("-Y-", "-YB-") & ".xml")})
        Ui.Invoke(form, "txtBerat_DragDrop", form, New DragEventArgs(drop, 0, 0, 0, DragDropEffects.All, DragDropEffects.All))
        Dim ok As Boolean
        ' ValidateBerat is called directly with the non-berat file. It must return False and show
        ' both error texts.
        Dim said = Ui.WithDialogs(Sub() ok = CBool(Ui.Invoke(form, "ValidateBerat", notBerat)))
        Assert.False(ok)
        Assert.Contains(said, Function(m) CStr(m).Contains("Berat dosyası doğrulanamadı!") AndAlso CStr(m).Contains("Geçersiz berat dosyası!"))
        ' This single message shows that no berat remains chosen after the refusal, even though a
        ' good one was dropped first.
        said = Ui.WithDialogs(Sub() Ui.Invoke(form, "toolOk_Click", form, EventArgs.Empty))
        Assert.Equal("Lütfen arşivlenecek e-Defter beratını seçiniz!", CStr(Assert.Single(said)))
        ' Nothing was archived, so the good book keeps its Imzalandi status.
        Assert.Equal(CInt(Defter.DefterStatus.Imzalandi), CInt(Row(good)("documentStatus")))
        form.Close()
    End Sub

    ''' <summary>
    ''' The entry is extracted into memory and returned as its bytes.
    ''' </summary>
    Private Shared Function Read(e As ZipEntry) As Byte()
        Using m As New MemoryStream
            e.Extract(m)
            Return m.ToArray
        End Using
    End Function

End Class
