Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports Link.Genel.eDefter.Utils
Imports Xunit

' The book check screen (frmSchematronControl) on a signed journal made like the core's XBRL-GL
' books: its own DefterSchematronKontrolu, with the dialogs it opens answered and read.
<Collection("StandIns")>
Public Class SchematronTests

    Private ReadOnly _fx As StandIns

    Public Sub New(fx As StandIns)
        _fx = fx
        If Generics.JournalObject Is Nothing Then Generics.JournalObject = Link.Genel.eDefter.UI.DefterFactory.CreateJournalObject()
    End Sub

    ' Runs the form's check on the file; returns the dialogs it showed (result grid rows or message texts).
    Private Function Check(file As String) As List(Of Object)
        ' The form is built but never shown; its check method is called straight through
        ' reflection, and WithDialogs gathers each dialog that the check opens.
        Dim frm As New Link.Genel.eDefter.UI.frmSchematronControl()
        Ui.Member(frm, "txtSchematron").Text = file
        Return Ui.WithDialogs(Sub() Ui.Invoke(frm, "DefterSchematronKontrolu"))
    End Function

    <Fact>
    Public Sub A_signed_book_passes_a_broken_or_altered_copy_shows_its_rule_errors_or_a_refused_signature_and_a_non_xml_file_is_refused()
        Dim dir = Path.Combine(_fx.Work, "schematron")
        Directory.CreateDirectory(dir)
        Dim good = Books.MakeSigned(Path.Combine(dir, "1234567890-202401-Y-000001.xml"), 2024, 1, 1)

        Dim shown = Check(good)
        ' A passing book yields exactly one dialog, the success message, and no result grid.
        Assert.Equal({"Şema - Şematron ve elektronik imza doğrulaması başarıyla tamamlandı!"}, shown.Cast(Of String)())

        ' An entry's credit line changed: the rule check lists the entry in the result grid.
        Dim doc As New XmlDocument With {.PreserveWhitespace = True}
        ' Whitespace is preserved so that the copies differ from the signed bytes only in the
        ' values changed below.
        doc.Load(good)
        Dim amounts = doc.GetElementsByTagName("amount", Books.Cor)
        ' Amounts come in document order (F1 debit, F1 credit, F2 debit, F2 credit), so index 1 is
        ' F1's credit line: 90.00 against a debit and totals of 100.00.
        amounts(1).InnerText = "90.00"
        Dim unbalanced = Path.Combine(dir, "unbalanced.xml")
        doc.Save(unbalanced)
        ' A failing rule check opens only the result grid, which WithDialogs records as the grid's
        ' DataTable.
        Dim grid = Assert.IsType(Of DataTable)(Check(unbalanced).Single())
        Dim row = grid.Rows.Cast(Of DataRow).First(Function(r) CStr(r("errorDescription")).Contains("borç toplamı"))
        ' Entry F1 is posted on day 2 with counter 1, so its row reads 2024-01-02, F1, 1.
        Assert.Equal({"2024-01-02", "F1", "1", "1"}, {row("entryDate"), row("entryNumber"), row("entryNumberCounter"), row("errorType")}.Select(Function(v) v.ToString()))

        ' Both lines of the entry and its totals changed alike: the rules pass, the signature is refused.
        For Each name In {"amount", "totalDebit", "totalCredit"}
            For Each e As XmlElement In doc.GetElementsByTagName(name, Books.Cor)
                ' The doc still holds the 90.00 credit, so F1's two lines and both totals all
                ' become 150.00 and balance again. F2's 250.00 is untouched, and only the
                ' signature no longer matches.
                If e.InnerText = "100.00" OrElse e.InnerText = "90.00" Then e.InnerText = "150.00"
            Next
        Next
        Dim altered = Path.Combine(dir, "altered.xml")
        doc.Save(altered)
        Dim message = CStr(Check(altered).Single())
        Assert.Contains("elektronik imza doğrulaması yapılamadı", message)

        Dim notXml = Path.Combine(dir, "notes.xml")
        ' Text that is not XML, under an .xml name, fails when parsed at the schematron stage
        ' instead of when the file is picked.
        File.WriteAllText(notXml, "this is not a book")
        Assert.StartsWith("Şema - Şematron kontrolü aşamasında hata oluştu!", CStr(Check(notXml).Single()))
    End Sub

    <Fact>
    Public Sub A_ledger_approval_error_of_the_core_opens_the_result_grid_with_the_books_errors()
        ' Another test's ledger object is kept if there is one; otherwise one is made.
        Generics.LedgerObject = If(Generics.LedgerObject, Link.Genel.eDefter.UI.DefterFactory.CreateLedgerObject())
        ' The core's error text is given in its own form; the assertion below expects the handler
        ' to split it into the description (with "!"), date, fiş no, madde no and sub-account.
        Generics.JournalObject.SchematronError = "Fiş satırında gl-cor:amount bulunmalıdır (Tarih='2024-01-05',Fiş No='F7',Madde No='7',Alt Hesap No='100.01')"
        Dim frm As New Link.Genel.eDefter.UI.frmJournalLedger()
        ' The worker ran behind the form's waiting dialog (ShowWaitingForm).
        frm.GetType().GetField("_waitingForm", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(frm, New Link.Common.Metabase.frmWaiting("..."))
        ' Worker completion with no result, not cancelled, and a ledger-approval-stage
        ' DefterException as its error.
        Dim failed As New System.ComponentModel.RunWorkerCompletedEventArgs(Nothing, New DefterException(DefterException.ErrorType.KebirTasdikAsamasi, "Kebir tasdik aşamasında hata"), False)
        Dim shown = Ui.WithDialogs(Sub() Ui.Invoke(frm, "bgWorker_RunWorkerCompleted", Nothing, failed))
        ' Cleared before the assertions run, because the journal object is shared through Generics
        ' and a failed assertion would otherwise leave the text for later tests.
        Generics.JournalObject.SchematronError = ""
        ' The grid is the last dialog shown, after any message dialogs the handler opens first.
        Dim row = Assert.IsType(Of DataTable)(shown.Last()).Rows(0)
        Assert.Equal({"Fiş satırında gl-cor:amount bulunmalıdır!", "2024-01-05", "F7", "7", "100.01"}, {row("errorDescription"), row("entryDate"), row("entryNumber"), row("entryNumberCounter"), row("entryAccountSubID")}.Select(Function(v) v.ToString()))
    End Sub

End Class

' Journals in the XBRL-GL form the core writes, and driving of the forms' dialogs.
Friend Module Books
    ''' <summary>
    ''' The gl-cor namespace URI is public so that tests can find elements with
    ''' GetElementsByTagName; gl-bus is only written.
    ''' </summary>
    Public Const Cor As String = "http://www.xbrl.org/int/gl/cor/2006-10-25"
    Private Const Bus As String = "http://www.xbrl.org/int/gl/bus/2006-10-25"

    ' Two entries of two lines each, line numbers from firstLine on.
    Public Function Journal(year As Integer, month As Integer, firstLine As Integer) As XmlDocument
        ' Maps a day of the book's month to its yyyy-MM-dd text.
        Dim d = Function(day As Integer) New Date(year, month, day).ToString("yyyy-MM-dd")
        Dim x As New Text.StringBuilder()
        x.Append("<xbrli:xbrl xmlns:xbrli=""http://www.xbrl.org/2003/instance"" xmlns:gl-cor=""" & Cor & """ xmlns:gl-bus=""" & Bus & """><gl-cor:accountingEntries><gl-cor:documentInfo>")
        ' The unique ID joins year, two-digit month and six-digit first line; for example 2024, 1,
        ' 1 gives YEV202401000001.
        x.Append($"<gl-cor:entriesType>journal</gl-cor:entriesType><gl-cor:uniqueID>YEV{year}{month:00}{firstLine:000000}</gl-cor:uniqueID><gl-cor:language>iso639:tr</gl-cor:language><gl-cor:creationDate>{d(1)}</gl-cor:creationDate>")
        ' The period ends on the month's last day through DaysInMonth; for example February 2024
        ' ends on 2024-02-29.
        x.Append($"<gl-bus:creator>Test</gl-bus:creator><gl-cor:entriesComment>Yevmiye</gl-cor:entriesComment><gl-cor:periodCoveredStart>{d(1)}</gl-cor:periodCoveredStart><gl-cor:periodCoveredEnd>{d(Date.DaysInMonth(year, month))}</gl-cor:periodCoveredEnd><gl-bus:sourceApplication>Test</gl-bus:sourceApplication></gl-cor:documentInfo>")
        x.Append("<gl-cor:entityInformation><gl-bus:organizationIdentifiers><gl-bus:organizationIdentifier>" & StandIns.Vkn & "</gl-bus:organizationIdentifier></gl-bus:organizationIdentifiers></gl-cor:entityInformation>")
        For i = 0 To 1
            Dim amount = If(i = 0, "100.00", "250.00")
            x.Append($"<gl-cor:entryHeader><gl-cor:enteredBy>Test</gl-cor:enteredBy><gl-cor:enteredDate>{d(2 + i)}</gl-cor:enteredDate><gl-cor:entryNumber>F{i + 1}</gl-cor:entryNumber><gl-cor:entryComment>Fiş {i + 1}</gl-cor:entryComment><gl-cor:totalDebit>{amount}</gl-cor:totalDebit><gl-cor:totalCredit>{amount}</gl-cor:totalCredit><gl-cor:entryNumberCounter>{i + 1}</gl-cor:entryNumberCounter>")
            For Each side In {"D", "C"}
                ' Entry i takes lines firstLine+2i (debit) and firstLine+2i+1 (credit); with
                ' firstLine 5, F2's lines are 7 and 8.
                Dim line = firstLine + i * 2 + If(side = "D", 0, 1)
                ' The line counter repeats the entry's counter. Debits go to 100 KASA and credits
                ' to 600 SATIŞLAR, so each entry balances.
                x.Append($"<gl-cor:entryDetail><gl-cor:lineNumber>{line}</gl-cor:lineNumber><gl-cor:lineNumberCounter>{i + 1}</gl-cor:lineNumberCounter><gl-cor:account><gl-cor:accountMainID>{If(side = "D", "100", "600")}</gl-cor:accountMainID><gl-cor:accountMainDescription>{If(side = "D", "KASA", "SATIŞLAR")}</gl-cor:accountMainDescription></gl-cor:account>")
                x.Append($"<gl-cor:amount>{amount}</gl-cor:amount><gl-cor:debitCreditCode>{side}</gl-cor:debitCreditCode><gl-cor:postingDate>{d(2 + i)}</gl-cor:postingDate><gl-cor:documentType>other</gl-cor:documentType></gl-cor:entryDetail>")
            Next
            x.Append("</gl-cor:entryHeader>")
        Next
        x.Append("</gl-cor:accountingEntries></xbrli:xbrl>")
        Dim doc As New XmlDocument With {.PreserveWhitespace = True}
        doc.LoadXml(x.ToString())
        Return doc
    End Function

    ' The journal signed with the test card, as the core signs a book.
    Public Function MakeSigned(file As String, year As Integer, month As Integer, firstLine As Integer) As String
        Dim doc = Journal(year, month, firstLine)
        ' The PIN is set on the signer so the signing does not ask for it; the VKN names the
        ' card's certificate.
        Dim signer As New Link.Genel.Signature.XadesSigner With {.smartCardPin = StandIns.Pin}
        signer.Sign(doc, StandIns.Vkn)
        doc.Save(file)
        Return file
    End Function
End Module

Friend Module Ui
    ''' <summary>
    ''' Instance members, both public and non-public, so that designer controls and private handlers
    ''' can be reached.
    ''' </summary>
    Private Const Any As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Public Function Member(o As Object, name As String) As Object
        Dim p = o.GetType().GetProperty(name, Any)
        ' Properties are tried before fields, because designer controls may be either.
        Return If(p IsNot Nothing, p.GetValue(o), o.GetType().GetField(name, Any).GetValue(o))
    End Function

    ' The form shown as frmMain shows its screens: an MDI child, of a new host unless one is given.
    Public Function Opened(Of T As Form)(f As T, Optional host As Form = Nothing) As T
        If host Is Nothing Then
            ' A host is made as an MDI container and shown first, since an MDI child needs a
            ' parent.
            host = New Form With {.IsMdiContainer = True}
            host.Show()
        End If
        f.MdiParent = host
        f.Show()
        Return f
    End Function

    Public Sub SetField(o As Object, name As String, value As Object)
        o.GetType().GetField(name, Any).SetValue(o, value)
    End Sub

    Public Function Invoke(o As Object, name As String, ParamArray args As Object()) As Object
        Try
            ' The args go as the method's parameters; event handlers get (sender, e), for example
            ' Nothing and EventArgs.Empty.
            Return o.GetType().GetMethod(name, Any).Invoke(o, args)
        Catch ex As TargetInvocationException
            ' Unwrapped, so the test sees the called method's own exception instead of the
            ' reflection wrapper.
            Throw ex.InnerException
        End Try
    End Function

    ' Runs the action; each modal dialog it opens is read (a result grid's table, else the message
    ' text) and answered with answer(text) (OK by default); a file dialog (Mono's form) is given saveAs
    ' as its file name and its Save button pressed.
    Public Function WithDialogs(action As Action, Optional answer As Func(Of String, DialogResult) = Nothing, Optional saveAs As String = Nothing) As List(Of Object)
        Dim seen As New List(Of Object)
        Dim done As New HashSet(Of Form)
        ' A Windows Forms timer ticks on the UI thread, and it keeps ticking while the action
        ' waits inside a modal dialog's message loop, so each dialog is answered from within that
        ' loop.
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.Cast(Of Form).ToList()
                                   ' The done set makes each dialog get read and answered once,
                                   ' even though it stays in OpenForms for a moment after its
                                   ' result is set.
                                   If Not f.Modal OrElse done.Contains(f) Then Continue For
                                   done.Add(f)
                                   If saveAs IsNot Nothing AndAlso f.GetType().Name = "DialogForm" Then
                                       seen.Add(f.Text)
                                       ' The file-name box is the combo box that is still empty
                                       ' when the dialog opens.
                                       f.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = "").Text = saveAs
                                       f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                                       Continue For
                                   End If
                                   Dim text As String
                                   If TypeOf f Is Link.Genel.eDefter.UI.frmSchematronResult Then
                                       ' The grid's DataSource is read through reflection, and the
                                       ' grid adds no message text for the answer.
                                       seen.Add(CType(Member(f, "grdListe"), Control).GetType().GetProperty("DataSource").GetValue(Member(f, "grdListe")))
                                       text = ""
                                   Else
                                       Dim fld = f.GetType().GetField("msgbox_text", Any)
                                       ' A message box's text lies in its msgbox_text field; any
                                       ' other dialog gives its caption.
                                       text = If(fld IsNot Nothing, CStr(fld.GetValue(f)), f.Text)
                                       seen.Add(text)
                                   End If
                                   ' Setting DialogResult on a modal form closes it and returns
                                   ' that value to the code that showed it.
                                   f.DialogResult = If(answer Is Nothing, DialogResult.OK, answer(text))
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            ' The timer is stopped even if the action throws, so that later dialogs are not
            ' answered on this call's behalf.
            t.Stop()
        End Try
        Return seen
    End Function
End Module
