' Shows account rows with debit, credit and balance columns in a grid, and runs the slow jobs
' (filling the list, Excel export, print preparation, opening the selected account) on bgWorker. A
' handler stores a job number in _workType, starts the worker, then blocks in a modal waiting
' dialog. bgWorker_DoWork dispatches on that number, and bgWorker_RunWorkerCompleted closes the
' dialog and reports errors. FormatGrid styles either the visible grdListe or the hidden flat
' grdPrint used for export and print, using totals held in form fields. Helpers also build the
' period picker, filter line-number input and compose a folder path from stored settings.
Imports Link.Common.Metabase
Imports Link.Common.Data
Imports Link.Common.Controls
Imports Link.Genel.eDefter.Utils
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports System.IO
Imports Infragistics.Documents.Excel

Partial Public Class frmMizan
    Inherits System.Windows.Forms.Form

    'WorkTypes:
    '0: Grid fill
    '1: Export to excel
    '2: Print
    '3: Open selected account

    Private Sub FormatGrid(ByVal grd As Link.Common.Controls.LinkGrid, bView As Boolean)
        ' Styles a filled account grid: captions, currency formatting, read-only bands, footer
        ' totals and bold main accounts. With no rows it returns before touching the layout, so an
        ' empty grid keeps its previous look and visibility.
        If grd.Rows.Count <= 0 Then Exit Sub
        ' The grid is hidden while its layout is rebuilt and is shown again at the end only when
        ' bView is True, so the print grid passed with bView False stays hidden.
        grd.Visible = False

        LoadGridLayout(Me, grd)
        grd.Dock = DockStyle.Fill
        grd.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect

        With grd.DisplayLayout.Bands(0)
            .Columns("AccountID").Header.Caption = "Hesap Kodu"
            .Columns("AccountDescription").Header.Caption = "Hesap Adı"
            .Columns("Debit").Header.Caption = "Borç"
            .Columns("Credit").Header.Caption = "Alacak"
            .Columns("DebitBalance").Header.Caption = "Borç Bakiyesi"
            .Columns("CreditBalance").Header.Caption = "Alacak Bakiyesi"

            'Tutar kolonları
            .Columns("Debit").Format = "C"
            .Columns("Debit").CellAppearance.TextHAlign = HAlign.Right
            .Columns("Credit").Format = "C"
            .Columns("Credit").CellAppearance.TextHAlign = HAlign.Right
            .Columns("DebitBalance").Format = "C"
            .Columns("DebitBalance").CellAppearance.TextHAlign = HAlign.Right
            .Columns("CreditBalance").Format = "C"
            .Columns("CreditBalance").CellAppearance.TextHAlign = HAlign.Right

            .Override.AllowDelete = DefaultableBoolean.False
            .Override.AllowUpdate = DefaultableBoolean.False
            .Override.WrapHeaderText = DefaultableBoolean.True
        End With

        ' Tree view only: the second band holds the child rows under each top-level row, so it
        ' gets the same captions and formats and no repeated headers. MainAccountID is hidden
        ' there because the parent row already shows the code, and band 0 is drawn bold to mark
        ' the parents.
        If bView AndAlso optTree.Checked Then
            grd.DisplayLayout.Bands(0).Override.CellAppearance.FontData.Bold = DefaultableBoolean.True

            With grd.DisplayLayout.Bands(1)
                .ColHeadersVisible = False
                .Override.RowSelectors = DefaultableBoolean.False

                .Columns("AccountID").Header.Caption = "Hesap Kodu"
                .Columns("AccountDescription").Header.Caption = "Hesap Adı"
                .Columns("AccountDescription").Width = 300
                .Columns("MainAccountID").Header.Caption = "Ana Hesap Kodu"
                .Columns("MainAccountID").Hidden = True
                .Columns("Debit").Header.Caption = "Borç"
                .Columns("Credit").Header.Caption = "Alacak"
                .Columns("DebitBalance").Header.Caption = "Borç Bakiyesi"
                .Columns("CreditBalance").Header.Caption = "Alacak Bakiyesi"

                'Tutar kolonları
                .Columns("Debit").Format = "C"
                .Columns("Debit").CellAppearance.TextHAlign = HAlign.Right
                .Columns("Credit").Format = "C"
                .Columns("Credit").CellAppearance.TextHAlign = HAlign.Right
                .Columns("DebitBalance").Format = "C"
                .Columns("DebitBalance").CellAppearance.TextHAlign = HAlign.Right
                .Columns("CreditBalance").Format = "C"
                .Columns("CreditBalance").CellAppearance.TextHAlign = HAlign.Right

                .Override.AllowDelete = DefaultableBoolean.False
                .Override.AllowUpdate = DefaultableBoolean.False
                .Override.WrapHeaderText = DefaultableBoolean.True
            End With
        End If

        ' Restores the saved column layout of the visible list grid from the file named by report
        ' type plus MizanListLayoutFile, the name btnRefresh_Click saves under; _isLayoutLoaded
        ' then permits that save on the next refresh.
        If bView Then
            LoadListeGridLayout(Me.grdListe, _nType.ToString + MizanListLayoutFile)
        End If
        Me._isLayoutLoaded = True

        ' Summaries are cleared first because this runs after every refresh, so re-running does
        ' not stack duplicate footer entries.
        With grd.DisplayLayout.Bands(0)
            .Summaries.Clear()
            .Override.SummaryFooterCaptionVisible = DefaultableBoolean.False
            'Toplam
            .Summaries.Add("Genel Toplam", SummaryType.Sum, .Columns("AccountID"), SummaryPosition.Right)
            .Summaries(0).DisplayFormat = "Genel Toplam"
            .Summaries(0).Appearance.FontData.Bold = DefaultableBoolean.True
            .Summaries(0).Appearance.FontData.Italic = DefaultableBoolean.False
            .Summaries(0).SummaryDisplayArea = SummaryDisplayAreas.BottomFixed
            .Summaries(0).Appearance.ThemedElementAlpha = Alpha.Transparent

            'Borç toplam
            .Summaries.Add("CalculatedCol" + 0.ToString, SummaryType.Sum, .Columns("Debit"), SummaryPosition.Right)
            .Summaries("CalculatedCol" + 0.ToString).DisplayFormat = Format(_debitTotal, "C")
            .Summaries("CalculatedCol" + 0.ToString).Appearance.FontData.Bold = DefaultableBoolean.True
            .Summaries("CalculatedCol" + 0.ToString).Appearance.FontData.Italic = DefaultableBoolean.False
            .Summaries("CalculatedCol" + 0.ToString).SummaryDisplayArea = SummaryDisplayAreas.BottomFixed
            .Summaries("CalculatedCol" + 0.ToString).Appearance.ThemedElementAlpha = Alpha.Transparent

            'Alacak toplam
            .Summaries.Add("CalculatedCol" + 1.ToString, SummaryType.Sum, .Columns("Credit"), SummaryPosition.Right)
            .Summaries("CalculatedCol" + 1.ToString).DisplayFormat = Format(_creditTotal, "C")
            .Summaries("CalculatedCol" + 1.ToString).Appearance.FontData.Bold = DefaultableBoolean.True
            .Summaries("CalculatedCol" + 1.ToString).Appearance.FontData.Italic = DefaultableBoolean.False
            .Summaries("CalculatedCol" + 1.ToString).SummaryDisplayArea = SummaryDisplayAreas.BottomFixed
            .Summaries("CalculatedCol" + 1.ToString).Appearance.ThemedElementAlpha = Alpha.Transparent

            'Borç bakiye toplam
            .Summaries.Add("CalculatedCol" + 2.ToString, SummaryType.Sum, .Columns("DebitBalance"), SummaryPosition.Right)
            .Summaries("CalculatedCol" + 2.ToString).DisplayFormat = Format(_debitBalanceTotal, "C")
            .Summaries("CalculatedCol" + 2.ToString).Appearance.FontData.Bold = DefaultableBoolean.True
            .Summaries("CalculatedCol" + 2.ToString).Appearance.FontData.Italic = DefaultableBoolean.False
            .Summaries("CalculatedCol" + 2.ToString).SummaryDisplayArea = SummaryDisplayAreas.BottomFixed
            .Summaries("CalculatedCol" + 2.ToString).Appearance.ThemedElementAlpha = Alpha.Transparent

            'Alacak bakiye toplam
            .Summaries.Add("CalculatedCol" + 3.ToString, SummaryType.Sum, .Columns("CreditBalance"), SummaryPosition.Right)
            .Summaries("CalculatedCol" + 3.ToString).DisplayFormat = Format(_creditBalanceTotal, "C")
            .Summaries("CalculatedCol" + 3.ToString).Appearance.FontData.Bold = DefaultableBoolean.True
            .Summaries("CalculatedCol" + 3.ToString).Appearance.FontData.Italic = DefaultableBoolean.False
            .Summaries("CalculatedCol" + 3.ToString).SummaryDisplayArea = SummaryDisplayAreas.BottomFixed
            .Summaries("CalculatedCol" + 3.ToString).Appearance.ThemedElementAlpha = Alpha.Transparent

            .Override.AllowColMoving = AllowColMoving.NotAllowed
        End With

        ' In the flat view, main accounts are made bold by code length: with a MainAccountLength
        ' of 3, code 100 is bold while 100.01 is not. The tree view skips this because band 0 is
        ' already bold.
        If bView AndAlso optTree.Checked = True Then
        Else
            For i As Integer = 0 To grd.Rows.Count - 1
                If grd.Rows(i).Cells("AccountID").Value.ToString.Length <= MainAccountLength Then
                    grd.Rows(i).Appearance.FontData.Bold = DefaultableBoolean.True
                Else
                    grd.Rows(i).Appearance.FontData.Bold = DefaultableBoolean.False
                End If
            Next i
        End If

        grd.DisplayLayout.Bands(0).Summaries(0).Refresh()

        grd.Visible = bView

    End Sub
    ''' <summary>
    ''' Uses the shared WINDOW_TEXT, which is also the caption of the error box shown in
    ''' bgWorker_RunWorkerCompleted.
    ''' </summary>
    Private Sub SetWindowCaption()

        Me.Text = WINDOW_TEXT

    End Sub
    ''' <summary>
    ''' Adds a footer cell under the named column of a band as a Count summary, placed right and
    ''' drawn bold black, whose text and alignment come from displayFormat and hAlign.
    ''' </summary>
    Private Sub AddFooterColumn(ByVal band As UltraGridBand, ByVal columnName As String, ByVal displayFormat As String, ByVal hAlign As HAlign)

        With band.Summaries.Add(SummaryType.Count, band.Columns(columnName))
            .SummaryPosition = SummaryPosition.Right
            .Appearance.FontData.Bold = DefaultableBoolean.True
            .Appearance.ForeColor = System.Drawing.Color.Black
            .Appearance.TextHAlign = hAlign
            .DisplayFormat = displayFormat
        End With
    End Sub

    Private Sub cboDefterDonem_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' The branch code is taken from the journal's BatchID rather than from the sender's value,
    ''' then the period list is rebuilt.
    ''' </summary>
    Private Sub cboSubeKodu_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        _subeKodu = Generics.JournalObject.Entity_Information.BatchID
        LoadDonemCombo()
    End Sub

    ''' <summary>
    ''' Fills the period picker with twelve month-year rows starting at the fiscal year's first
    ''' month; the month and year columns stay hidden and carry the numbers behind the shown text.
    ''' </summary>
    Private Sub LoadDonemCombo()

        Dim _firstMonth As Integer
        ' The daily report (type 0) takes dates and gets no period list.
        If _nType = 0 Then Exit Sub


        _firstMonth = Generics.JournalObject.Entity_Information.FiscalYearStart.Month
        Dim _firstYear As Integer = Generics.JournalObject.Entity_Information.FiscalYearStart.Year
        Dim dt As New DataTable()
        dt.Columns.Add("AyYıl", Type.GetType("System.String"))
        dt.Columns.Add("Ay", Type.GetType("System.Int32"))
        dt.Columns.Add("Yil", Type.GetType("System.Int32"))

        Dim _tempMonth As Integer = _firstMonth
        Dim _tempYear As Integer = _firstYear
        ' When the month passes 12 it wraps to 1 and the year advances: a start month of 7 in year
        ' Y gives months 7 to 12 of Y, then 1 to 6 of Y+1.
        For i As Integer = 0 To 11
            If _tempMonth > 12 Then
                _tempMonth = 1
                _tempYear += 1
            End If

            Dim dr As DataRow = dt.NewRow()
            dr(0) = Generics.GetMonthString(_tempMonth) + " " + _tempYear.ToString()
            dr(1) = _tempMonth
            dr(2) = _tempYear
            dt.Rows.Add(dr)

            _tempMonth += 1
        Next

        Me.cboDefterDonem.DataSource = dt
        Me.cboDefterDonem.DisplayLayout.Bands(0).Columns(0).Width = Me.cboDefterDonem.Width
        Me.cboDefterDonem.DisplayLayout.Bands(0).Columns(1).Hidden = True
        Me.cboDefterDonem.DisplayLayout.Bands(0).Columns(2).Hidden = True

        ' The first month is preselected, so the picker has a value after every reload.
        Me.cboDefterDonem.SelectedRow = Me.cboDefterDonem.Rows(0)

    End Sub
    ''' <summary>
    ''' Shared by both line-number boxes: flags any key other than a digit-row key, a keypad digit
    ''' or Backspace so that KeyPress can discard the character. The flag is reset on every key, so
    ''' one rejected key does not block the next.
    ''' </summary>
    Private Sub txtLineNumberCounterEnd_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtLineNumberCounterStart.KeyDown, txtLineNumberCounterEnd.KeyDown
        _nonNumberEntered = False
        If (e.KeyCode < Keys.D0 OrElse e.KeyCode > Keys.D9) AndAlso (e.KeyCode < Keys.NumPad0 OrElse e.KeyCode > Keys.NumPad9) Then
            If e.KeyCode <> Keys.Back Then
                _nonNumberEntered = True
            End If
        End If

        'If shift key was pressed, it's not a number. 
        If Control.ModifierKeys = Keys.Shift AndAlso e.KeyCode <> Keys.Back Then
            _nonNumberEntered = True
        End If

    End Sub

    ''' <summary>
    ''' Setting Handled drops the character. Keys such as arrows or Delete are also flagged in
    ''' KeyDown but raise no KeyPress, so they keep working.
    ''' </summary>
    Private Sub txtLineNumberCounterEnd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtLineNumberCounterStart.KeyPress, txtLineNumberCounterEnd.KeyPress
        If _nonNumberEntered Then
            e.Handled = True
        End If
    End Sub
#Region "BACKGROUND WORKER"
    ''' <summary>
    ''' Runs the job chosen by _workType on the worker thread. Work that builds or formats grdPrint
    ''' is marshalled to the UI thread with Invoke because it touches controls. Any exception
    ''' surfaces as e.Error in RunWorkerCompleted; otherwise e.Result is set to True.
    ''' </summary>
    Private Sub bgWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork
        Select Case Me._workType
            Case 0
                'Listeyi doldur
                FillGrid2(Me.grdListe, True)
            Case 1
                'Excele aktar

                Dim _grd As LinkGrid
                ' More than one band means the list is in tree view, so a flat copy is built in
                ' the hidden grdPrint and exported instead; a flat list is exported as shown.
                ' Nothing is written when the chosen grid has no rows.
                If Me.grdListe.DisplayLayout.Bands.Count > 1 Then
                    _grd = Me.grdPrint
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Call FillGrid2(Me.grdPrint, False)
                                                    'Excel exportta kolon düzeni biçimlendirmesinden dolayı grid printi formatlamak gerekli
                                                    Call FormatGrid(Me.grdPrint, False)
                                                End Sub))
                Else
                    _grd = Me.grdListe
                End If

                If _grd.Rows.Count > 0 Then
                    ExportExcel(_grd, _oBook, _excelFilepath)
                End If

            Case 2
                'Print işlemi için datasetin doldurulması
                Me.Invoke(New MethodInvoker(Sub()
                                                FillGrid2(Me.grdPrint, False)
                                                'Excel exportta kolon düzeni biçimlendirmesinden dolayı grid printi formatlamak gerekli
                                                FormatGrid(Me.grdPrint, False)
                                            End Sub))
            Case 3
                OpenSelectedHesap()
        End Select

        e.Result = True
    End Sub

    ''' <summary>
    ''' Runs on the UI thread when the job ends. The waiting dialog is closed first in every case,
    ''' which returns control to the handler that opened it. Success needs no further step, and a
    ''' failure is reported with the exception message.
    ''' </summary>
    Private Sub bgWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted

        Call CloseWaitingForm()

        If e.Error Is Nothing AndAlso CBool(e.Result) = True Then
            Select Case Me._workType
                Case 0
                    'Listeyi doldur
                Case 1
                    'Excele aktar
                Case 2
                    'Print işlemi
                Case 3

            End Select

        ElseIf e.Error IsNot Nothing Then
            LinkMessageBox.Show(e.Error.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Shows the modal waiting dialog and blocks the caller until CloseWaitingForm closes it. A
    ''' dialog is created only when none exists, so waitingMsg applies only to a newly created one.
    ''' </summary>
    Private Sub ShowWaitingForm(ByVal waitingMsg As String)
        Me.Cursor = Cursors.WaitCursor
        If _waitingForm Is Nothing Then
            _waitingForm = New frmWaiting(waitingMsg)
        End If
        _waitingForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Restores the cursor, then closes and disposes the dialog and clears the field, so the next
    ''' ShowWaitingForm builds a fresh dialog with its own message.
    ''' </summary>
    Private Sub CloseWaitingForm()
        Me.Cursor = Cursors.Default
        _waitingForm.Close()
        _waitingForm.Dispose()
        _waitingForm = Nothing
    End Sub



    ''' <summary>
    ''' Reloads the list. Column changes the user made are saved before the long reload so that
    ''' FormatGrid can restore them afterwards.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles toolRefresh.Click
        If Me._isLayoutLoaded And grdListe.Rows.Count > 0 Then
            'UZUN işlem o yüzden listede değişiklik yaptıysa layout ı kaydet
            Me.grdListe.DisplayLayout.SaveAsXml(Common.Utils.Generics.SysPath("AppPath") + _nType.ToString + MizanListLayoutFile)
        End If

        ' Order matters: the worker is started before the modal dialog opens, and ShowDialog
        ' returns only once RunWorkerCompleted closes it, so the formatting below runs on the
        ' finished data.
        _workType = 0
        bgWorker.RunWorkerAsync()
        ShowWaitingForm("Mizan listeleniyor. Lütfen bekleyiniz!")


        If Me.grdListe.Rows.Count > 0 Then
            FormatGrid(grdListe, True)
        End If

    End Sub

    ''' <summary>
    ''' Builds the folder path for the ledger files from the SIN settings of section EDefterPath_
    ''' plus the Kebir ledger type, creating each folder on disk as it goes. Throws DefterException
    ''' when the section has no rows and returns Nothing when it has no 'root' entry.
    ''' </summary>
    Private Function FileNameStructure(ByVal nMonth As Integer, ByVal nYear As Integer) As String

        Dim _dal As New Common.Data.DAL(ConnectionTypes.SqlClient, False, False, False)
        Dim _dalHelper As New DALHelper(_dal)

        _dalHelper.Parameters("SSection") = "EDefterPath_" + Defter.DefterType.Kebir.ToString()

        Dim dt As DataTable = _dalHelper.ExecuteDataTable("SELECT SEntry, SValue FROM SIN WHERE SSection=@SSection", "")

        If dt.Rows.Count = 0 Then
            Dim _defterType As String
            _defterType = "Yevmiye"
            Throw New DefterException(DefterException.ErrType.DefterPathNotFound, _defterType + " defteri için dosya dizin tanımlamaları yapılmamış!")
        End If


        Dim row As DataRow()
        Dim rootPath As String
        Dim level As String

        row = dt.Select("SEntry='root'")
        If row.Length > 0 Then
            rootPath = row(0)("SValue").ToString()
        Else
            Return Nothing
        End If

        ' Up to four levels, kirilim1 to kirilim4, are appended in order, each read only if the
        ' one before it exists. A value starting with @ names an entity property: root R with
        ' kirilim1 '@fiscalyear' and kirilim2 'X' gives R\<fiscal year>\X. Each value must have at
        ' least one character, since its first character is read.
        row = dt.Select("SEntry='kirilim1'")
        If row.Length > 0 Then
            level = row(0)("SValue").ToString()
            If level.Substring(0, 1) = "@" Then
                ' An unknown property name yields Nothing, which concatenates as an empty segment.
                rootPath += "\" + GetEntityProperty(level.Substring(1))
            Else
                rootPath += "\" + level
            End If
            If Not System.IO.Directory.Exists(rootPath) Then System.IO.Directory.CreateDirectory(rootPath)

            row = dt.Select("SEntry='kirilim2'")
            If row.Length > 0 Then
                level = row(0)("SValue").ToString()
                If level.Substring(0, 1) = "@" Then
                    rootPath += "\" + GetEntityProperty(level.Substring(1))
                Else
                    rootPath += "\" + level
                End If
                If Not System.IO.Directory.Exists(rootPath) Then System.IO.Directory.CreateDirectory(rootPath)

                row = dt.Select("SEntry='kirilim3'")
                If row.Length > 0 Then
                    level = row(0)("SValue").ToString()
                    If level.Substring(0, 1) = "@" Then
                        rootPath += "\" + GetEntityProperty(level.Substring(1))
                    Else
                        rootPath += "\" + level
                    End If
                    If Not System.IO.Directory.Exists(rootPath) Then System.IO.Directory.CreateDirectory(rootPath)

                    row = dt.Select("SEntry='kirilim4'")
                    If row.Length > 0 Then
                        level = row(0)("SValue").ToString()
                        If level.Substring(0, 1) = "@" Then
                            rootPath += "\" + GetEntityProperty(level.Substring(1))
                        Else
                            rootPath += "\" + level
                        End If
                        If Not System.IO.Directory.Exists(rootPath) Then System.IO.Directory.CreateDirectory(rootPath)
                    End If
                End If
            End If

        End If

        FileNameStructure = rootPath

    End Function

    ''' <summary>
    ''' Maps a case-insensitive property name to a value from the journal's entity or document
    ''' information, for use as a folder name; unknown names return Nothing. Numeric values such as
    ''' the fiscal year or period month are converted to text by the String return type.
    ''' </summary>
    Private Function GetEntityProperty(ByVal propertyName As String) As String

        Select Case propertyName.ToLower(Globalization.CultureInfo.GetCultureInfo("en-US"))
            Case "entityidentifier"
                GetEntityProperty = Generics.JournalObject.Entity_Information.XbrlIdentifier
            Case "organizationidentifier"
                GetEntityProperty = Generics.JournalObject.Entity_Information.OrganizationIdentifier.OrganizationIdentifier
            Case "organizationdescription"
                GetEntityProperty = Generics.JournalObject.Entity_Information.OrganizationIdentifier.OrganizationDescription
            Case "organizationbuildingnumber"
                GetEntityProperty = Generics.JournalObject.Entity_Information.OrganizationAddr.BuildingNumber
            Case "organizationaddressstreet"
                GetEntityProperty = Generics.JournalObject.Entity_Information.OrganizationAddr.AddressStreet
            Case "organizationaddressstreet2"
                GetEntityProperty = Generics.JournalObject.Entity_Information.OrganizationAddr.AddressStreet2
            Case "organizationaddresscity"
                GetEntityProperty = Generics.JournalObject.Entity_Information.OrganizationAddr.AddressCity
            Case "organizationaddressziporpostalcode"
                GetEntityProperty = Generics.JournalObject.Entity_Information.OrganizationAddr.AddressZipOrPostalCode
            Case "organizationaddresscountry"
                GetEntityProperty = Generics.JournalObject.Entity_Information.OrganizationAddr.AddressCountry
            Case "entityphonenumberdescription"
                GetEntityProperty = Generics.JournalObject.Entity_Information.PhoneNumber.PhoneNumberDescription
            Case "entityphonenumber"
                GetEntityProperty = Generics.JournalObject.Entity_Information.PhoneNumber.PhoneNumber
            Case "entityfaxnumber"
                GetEntityProperty = Generics.JournalObject.Entity_Information.FaxNumber.FaxNumber
            Case "entityemailaddress"
                GetEntityProperty = Generics.JournalObject.Entity_Information.EmailAddress.EmailAddress
            Case "entitywebsite"
                GetEntityProperty = Generics.JournalObject.Entity_Information.WebSite.URL
            Case "businessdescription"
                GetEntityProperty = Generics.JournalObject.Entity_Information.BusinessDescription
            Case "fiscalyearstart"
                GetEntityProperty = Generics.JournalObject.Entity_Information.FiscalYearStart.Value
            Case "fiscalyearend"
                GetEntityProperty = Generics.JournalObject.Entity_Information.FiscalYearEnd.Value
            Case "fiscalyear"
                GetEntityProperty = Generics.JournalObject.Entity_Information.FiscalYearStart.Year
            Case "journalperiodmonth"
                GetEntityProperty = Generics.JournalObject.Document_Info.PeriodCoveredEnd.Month
            Case "accountantname"
                GetEntityProperty = Generics.JournalObject.Entity_Information.AccountantInfo.Name
            Case "accountantengagementtypedescription"
                GetEntityProperty = Generics.JournalObject.Entity_Information.AccountantInfo.EngagementTypeDescription
            Case "batchid"
                GetEntityProperty = Generics.JournalObject.Entity_Information.BatchID
            Case "batchdescription"
                GetEntityProperty = Generics.JournalObject.Entity_Information.BatchDescription
            Case Else
                GetEntityProperty = Nothing
        End Select

    End Function

    Private Sub optTree_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optTree.CheckedChanged
    End Sub

    ''' <summary>
    ''' Exports the list to an .xls file the user picks. It does nothing without a data source or
    ''' rows. The path and a new Workbook are stored in fields that bgWorker_DoWork reads for work
    ''' type 1.
    ''' </summary>
    Private Sub toolExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles toolExcel.Click
        If IsNothing(Me.grdListe.DataSource) Then Exit Sub
        If grdListe.Rows.Count <= 0 Then Exit Sub

        Dim _sfd As SaveFileDialog = New SaveFileDialog
        _sfd.Filter = "Excel Dosyaları | *.xls"
        _sfd.FileName = "Mizan"

        If _sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            _excelFilepath = _sfd.FileName
            _oBook = New Workbook
            Me._workType = 1
            Me.bgWorker.RunWorkerAsync()
            Dim waitingMsg As String = "Mizan excele aktarılıyor. Lütfen bekleyiniz!"
            ShowWaitingForm(waitingMsg)
        End If
        ' On the export path this runs only after the waiting form closes, that is once the export
        ' has finished.
        _sfd.Dispose()

    End Sub

End Class
