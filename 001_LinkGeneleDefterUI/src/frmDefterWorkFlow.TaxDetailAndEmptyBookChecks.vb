' Runs the checks made before berat files are sent: whether the period's tax detail lines match
' the entity's VAT flag, and whether each converted journal or ledger book is empty. All three
' tax-detail checks first set CreatedVia to BeratDavet on Generics.JournalObject. They return
' False to stop the workflow after showing a message or getting a No answer. CheckEmptyBooks loads
' entity info into both the journal and ledger objects. For each stored document row it fills
' Document_Info and only then reads FileName, which IsBookEmpty opens and inspects.
Imports Link.Genel.eDefter.Utils
Imports Link.Genel.eDefter.UI.frmHesap
Imports Link.Genel.eDefter.UI.frmBordroHesap
Imports Link.Genel.eDefter.UI.UserControls.CuztamWorkFlow
Imports System.Web
Imports System.ServiceModel
Imports System.Xml
Imports Link.Genel.Signature
Imports Link.Genel.eDefter.Emailer
Imports HtmlAgilityPack
Imports Link.Genel.eDefterAnaliz
Imports System.IO
Imports System.Linq
Imports System.Security.Cryptography
Imports Infragistics.Win.UltraWinToolbars
Imports Link.Common.UI.General
Imports Link.Common.Utils
Imports Link.Common.Security
Imports Link.Common.Admin
Imports Link.Common.Data
Imports Link.Common.Res
Imports Link.Common.Controls

Partial Public Class frmDefterWorkFlow
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Handles entities not subject to VAT and returns True at once when KDVyeTabi is set. If tax
    ''' detail lines exist, it continues only when every positive-amount line is on account 391. For
    ''' example, positive lines on 391 and 191 are blocked, and positive lines only on 391 pass. Tax
    ''' detail with no positive line at all is also blocked. Any exception is reported and returns
    ''' False.
    ''' </summary>
    Private Function KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEt() As Boolean
        Try
            Generics.JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.BeratDavet
            If Generics.JournalObject.Entity_Information.KDVyeTabi = True Then Return True

            If Generics.JournalObject.VergiDetayHareketiVarMi() Then

                Dim vergiDetayVarMi380Mi391Mi As Boolean

                Dim dtVergi As DataTable = Generics.JournalObject.GetVergiDetayOnly()

                'KDV'ye tabi olmayanlar icin VergiDetay hesap kodunun "391"  <> "391" mi diye saklamak gerekir!

                vergiDetayVarMi380Mi391Mi = False
                Dim rows() As DataRow
                ' The first query asks whether there is any positive 391 line at all. Without one,
                ' the flag stays False and the user is blocked.
                rows = dtVergi.Select("Amount>0 AND AccountMainID='391'")
                If rows.Length > 0 Then
                    ' A single positive line on any other account outweighs the 391 lines and
                    ' blocks the user.
                    rows = dtVergi.Select("Amount>0 AND AccountMainID<>'391'")
                    If rows.Length > 0 Then
                        vergiDetayVarMi380Mi391Mi = False
                    Else
                        vergiDetayVarMi380Mi391Mi = True
                    End If
                Else
                    vergiDetayVarMi380Mi391Mi = False
                End If

                If vergiDetayVarMi380Mi391Mi = False Then
                    ShowMessage("İşletme bilgilerinde kurumunuzun KDV'ye tabii olmadığı belirtilmesine rağmen bu yevmiye döneminde vergi detayına konu olan yevmiye hareketleri bulunmaktadır. İşletme bilgilerinde kurumunuzun KDV'ye tabii olduğunu belirttikten sonra berat oluşturma işlemine devam edebilirsiniz!", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Return False
                End If

            End If
        Catch ex As Exception
            ShowMessage("İşletmenizin Vergi Detay hareketleri kontrol edilirken hata oluştu! Hata:" & vbCrLf & ex.ToString, Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Handles VAT-subject entities and passes non-subject ones straight through. When the journal
    ''' has no tax detail lines, the user must answer Yes to two prompts in a row, and both default
    ''' to No. Either No returns False, so zero tax detail is sent only after a double confirmation.
    ''' </summary>
    Private Function KDVyeTabiIsletmenin_VergiDetayHareketleri_YoksaDevamEt() As Boolean
        'kdv var ama bu yevmiyede kdv hareketi yoksa kullanici onayi

        Try
            Dim vergiDetayVarMi As Boolean = False

            'Su anda e-defter olusturuyoruz
            Generics.JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.BeratDavet
            If Generics.JournalObject.Entity_Information.KDVyeTabi = False Then Return True

            vergiDetayVarMi = Generics.JournalObject.VergiDetayHareketiVarMi()

            If vergiDetayVarMi = False Then
                'Kullaniciya sor
                If ShowMessage("İşletme bilgilerinde kurumunuz KDV'ye tabi olarak belirtilmesine rağmen bu yevmiye döneminde vergi detayı sıfır olarak hesaplanmaktadır." & vbCrLf & vbCrLf _
                               & "Eğer kurumunuz KDV'ye tabi değilse ""Hayır"" tıklayın ve işletme bilgilerinden ""KDV'ye tâbidir"" seçeneğini kaldırdıktan sonra berat oluşturma işlemine devam edin." & vbCrLf & vbCrLf _
                               & "Eğer kurumunuz KDV'ye tabi ve bu yevmiye döneminde vergi detayına konu olacak herhangi bir yevmiye hareketi yoksa ""Evet"" tıklayarak işleminize devam edebilirsiniz!", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Return False
                Else
                    ' The second prompt confirms that zero tax detail will be written into the
                    ' berat files and sent to the tax administration.
                    If ShowMessage("Berat dosyalarına vergi detayı sıfır olarak yazılacaktır." & vbCrLf & "Bu yevmiye döneminde vergi detayına konu olacak herhangi bir yevmiye hareketinin bulunmadığını ve vergi detayının sıfır olarak Gelir İdaresi Başkanlığı'na gönderilmesini onaylıyor musunuz?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                        Return False
                    End If
                End If

            End If

        Catch ex As Exception
            ShowMessage("İşletmenizin Vergi Detay hareketleri kontrol edilirken hata oluştu! Hata:" & vbCrLf & ex.ToString, Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Runs the last check before sending, for VAT-subject entities only. It repeats the double
    ''' confirmation when no tax detail line has a positive amount. It then builds a date range from
    ''' the period start, fetches the previous period's tax detail rows through
    ''' CrossCheck_VergiDetayHareketi_IfExist_ForPreviousPeriod, and passes them with the current
    ''' rows to Compare_PreviousVergiDetayi_With_NextVergiDetayi. Any exception is shown and returns
    ''' False.
    ''' </summary>
    Private Function KDVyeTabiIsletmenin_VergiDetayHareketlerini_BeratGonderimOncesi_SonKezKontrolEt() As Boolean

        'Berat göndermeden önce
        Try
            'Su anda e-defter olusturuyoruz
            Generics.JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.BeratDavet
            If Generics.JournalObject.Entity_Information.KDVyeTabi = False Then Return True


            Dim vergiDetayVarMi As Boolean = False

            Dim dtSonVergiDetaylari As DataTable = Generics.JournalObject.GetVergiDetayOnly()

            If IsNothing(dtSonVergiDetaylari) = True OrElse dtSonVergiDetaylari.Rows.Count = 0 Then
                vergiDetayVarMi = False
            End If

            ' Only rows with Amount above zero count. A table whose rows are all zero or negative
            ' leaves the flag False and leads to the prompts.
            If dtSonVergiDetaylari.Select("Amount>0").Length > 0 Then
                vergiDetayVarMi = True
            End If

            If vergiDetayVarMi = False Then
                'Kullaniciya sor
                If ShowMessage("İşletme bilgilerinde kurumunuz KDV'ye tabi olarak belirtilmesine rağmen bu yevmiye döneminde vergi detayı sıfır olarak hesaplanmaktadır." & vbCrLf & vbCrLf _
                               & "Eğer kurumunuz KDV'ye tabi değilse ""Hayır"" tıklayın ve işletme bilgilerinden ""KDV'ye tâbidir"" seçeneğini kaldırdıktan sonra berat oluşturma işlemine devam edin." & vbCrLf & vbCrLf _
                               & "Eğer kurumunuz KDV'ye tabi ve bu yevmiye döneminde vergi detayına konu olacak herhangi bir yevmiye hareketi yoksa ""Evet"" tıklayarak işleminize devam edebilirsiniz!", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Return False
                Else
                    If ShowMessage("Berat dosyalarına vergi detayı sıfır olarak yazılacaktır." & vbCrLf & "Bu yevmiye döneminde vergi detayına konu olacak herhangi bir yevmiye hareketinin bulunmadığını ve vergi detayının sıfır olarak Gelir İdaresi Başkanlığı'na gönderilmesini onaylıyor musunuz?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                        Return False
                    End If
                End If
            End If

            'Bir onceki donemin son ayinin son vergi detay hareketleri
            Dim ay As Integer = Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.Year
            Dim yev_smt_oncekiay_ilkGun As DateTime
            Dim yev_smt_oncekiay_ilkGun_glDate As Long
            yev_smt_oncekiay_ilkGun = New DateTime(ay, Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.Month, 1)
            ' ToOADate gives days since the OLE base date with time as a fraction. Int drops the
            ' fraction, so the lower bound is a whole day number.
            yev_smt_oncekiay_ilkGun_glDate = Int(yev_smt_oncekiay_ilkGun.ToOADate)


            Dim yev_smt_oncekiay_sonGun_glDate As Long
            ' The upper bound comes from Defter.DefterBitTarih applied to the period start's
            ' Julian value, so both bounds are derived from PeriodCoveredStart only.
            yev_smt_oncekiay_sonGun_glDate = Defter.DefterBitTarih(Generics.JournalObject.Document_Info.PeriodCoveredStart.ToJulian)

            Dim sonVergiHareketlerOnceDonem52 As DataSet
            sonVergiHareketlerOnceDonem52 = Generics.JournalObject.CrossCheck_VergiDetayHareketi_IfExist_ForPreviousPeriod(yev_smt_oncekiay_ilkGun_glDate, yev_smt_oncekiay_sonGun_glDate, True, False, False, "")
            'True onceki donem BITIS tarihi aranir

            Generics.JournalObject.Compare_PreviousVergiDetayi_With_NextVergiDetayi(sonVergiHareketlerOnceDonem52, dtSonVergiDetaylari)

        Catch ex As Exception
            ShowMessage("İşletmenizin Vergi Detay hareketleri kontrol edilirken hata oluştu! Hata:" & vbCrLf & ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Asks for confirmation for each empty book before berat sending, journals first and then
    ''' ledgers. Any No returns False at once, and the remaining rows are not checked. There is no
    ''' Try block, so the DefterException for missing entity info and any conversion error from a
    ''' row reach the caller.
    ''' </summary>
    Private Function CheckEmptyBooks() As Boolean
        Dim dtb As DataTable
        Dim row As DataRow
        Dim entityInfoRow As DataRow
        Dim msg As String
        entityInfoRow = GetEntityInfo()

        ' The placeholders are: {0} the month and year of the period start, {1} the book file
        ' name, and {2} the book kind, "yevmiye" or "kebir".
        msg = "{0} dönemine ait '{1}' isimli {2} defteriniz boş olarak hazırlanmıştır. Boş deftere ait berat dosyasının GİB'e gönderilmesini onaylıyor musunuz?"

        If entityInfoRow Is Nothing Then
            'GetEntityInfo üzerinde şayet kullanıcı bazlı kısıt varsa data row null olarak dönmektedir. Bu durumda berat gönderimine müsade edilmiyor.
            Throw New DefterException(ExceptionType.InvalidEntityInformation, "İşletme bilgileri alınamadı, berat gönderilemiyor!")
        End If

        ' Both objects are loaded from the same entity row, so the journal and ledger queries
        ' below use the BatchID from that row.
        Generics.JournalObject.Entity_Information.Load(entityInfoRow)
        Generics.LedgerObject.Entity_Information.Load(entityInfoRow)

        ' Only yevmiye documents in CRProcessing or ConversionCompleted status are checked. Books
        ' in other states never trigger the prompt.
        dtb = GetDocumentInfoData(Generics.JournalObject.Entity_Information.BatchID, Defter.DefterType.Yevmiye.ToString(), {Defter.DefterStatus.CRProcessing, Defter.DefterStatus.ConversionCompleted})


        For Each row In dtb.Rows
            ' The shared JournalObject is overwritten row by row. After the loop it keeps the last
            ' row's period and IDs.
            Generics.JournalObject.Document_Info.PeriodCoveredStart = New Defter.glDate(CType(row("periodCoveredStart"), Long))
            Generics.JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(CType(row("periodCoveredEnd"), Long))
            ' The first seven characters of uniqueID are dropped, and the rest must parse as an
            ' integer. For example, seven prefix characters followed by "42" give 42. A shorter or
            ' non-numeric value throws.
            Generics.JournalObject.Document_Info.UniqueID = CInt(row("uniqueID").ToString.Substring(7))
            Generics.JournalObject.Document_Info.DocumentId = CInt(row("documentId"))

            If IsBookEmpty(Generics.JournalObject.FileName) Then
                ' "MMMM yyyy" formats the month name in the current culture.
                If ShowMessage(String.Format(msg, Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.ToString("MMMM yyyy"), Generics.JournalObject.FileName, "yevmiye"), Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Return False
                End If
            End If
        Next

        ' The ledger pass repeats the journal steps on LedgerObject with the Kebir document type
        ' and the same status filter.
        dtb = GetDocumentInfoData(Generics.LedgerObject.Entity_Information.BatchID, Defter.DefterType.Kebir.ToString(), {Defter.DefterStatus.CRProcessing, Defter.DefterStatus.ConversionCompleted})

        For Each row In dtb.Rows
            Generics.LedgerObject.Document_Info.PeriodCoveredStart = New Defter.glDate(CType(row("periodCoveredStart"), Long))
            Generics.LedgerObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(CType(row("periodCoveredEnd"), Long))
            Generics.LedgerObject.Document_Info.UniqueID = CInt(row("uniqueID").ToString.Substring(7))
            Generics.LedgerObject.Document_Info.DocumentId = CInt(row("documentId"))

            If IsBookEmpty(Generics.LedgerObject.FileName) Then
                If ShowMessage(String.Format(msg, Generics.LedgerObject.Document_Info.PeriodCoveredStart.ToDate.ToString("MMMM yyyy"), Generics.LedgerObject.FileName, "kebir"), Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' A book counts as empty only if its file is under 51200 bytes (50 KB) and contains no
    ''' gl-cor:entryHeader directly under xbrli:xbrl/gl-cor:accountingEntries. Larger files return
    ''' False without being parsed, so a 60 KB file is never empty, while a 2 KB file with no entry
    ''' headers is. A missing file makes FileInfo.Length throw.
    ''' </summary>
    Private Function IsBookEmpty(ByVal bookName As String) As Boolean
        Dim bookFile As FileInfo
        Dim nsm As XmlNamespaceManager
        Dim xDoc As XmlDocument
        Dim xNodeList As XmlNodeList

        bookFile = New FileInfo(bookName)

        If bookFile.Length < 51200 Then
            xDoc = New XmlDocument
            ' The XML is loaded through Generics.XEEInjectionPrevention, not XmlDocument.Load
            ' directly.
            xDoc = Generics.XEEInjectionPrevention(bookName, False)

            nsm = New XmlNamespaceManager(xDoc.NameTable)

            ' XPath 1.0 cannot match namespaced elements without prefixes, so the xbrli and gl-cor
            ' prefixes are bound here to the XBRL instance and XBRL GL core namespaces used in the
            ' query.
            nsm.AddNamespace("xbrli", "http://www.xbrl.org/2003/instance")
            nsm.AddNamespace("gl-cor", "http://www.xbrl.org/int/gl/cor/2006-10-25")

            xNodeList = xDoc.SelectNodes("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:entryHeader", nsm)

            If xNodeList.Count = 0 Then
                Return True
            End If
        End If

        Return False
    End Function
    Private Sub imgTinyWorkFlow_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles imgTinyWorkFlow.MouseDoubleClick
        If e.Button <> MouseButtons.Right Then
            Exit Sub
        End If
    End Sub

End Class
