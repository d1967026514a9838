Imports System.Text
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinToolbars
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinMaskedEdit
Imports Link.Common.Controls
Imports System.Xml
Imports SpinProgress
Imports Infragistics.Win.UltraWinDock
Imports Infragistics.Win.Misc
Imports System.Web.ApplicationServices
Imports System.ServiceModel.Description
Imports Link.Genel.Signature
Imports Link.Common.UI.General
Imports Link.Common.Admin
Imports Microsoft.Practices.EnterpriseLibrary.Security
Imports Link.Common.Utils
Imports Link.Common.Data
Imports Link.Common.Metabase
Imports Link.Common.Data.SQL
Imports Link.Genel.eDefter.Utils.Defter
Imports Link.Genel.eDefter.Utils

Partial Public Class frmEntityInformation
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Validates the form's controls into the single entityInformation row and saves it, then
    ''' refreshes the in-memory entity objects. SaveData does the field checks through ValidateEntry
    ''' and ValidateSube, which write each accepted value into the row and throw on bad input;
    ''' SaveData's outer Catch turns any such exception into one error message and a False result.
    ''' The row is written back as a DELETE of the table plus one INSERT built from every column.
    ''' Previous-period SIN rows are copied when LoadData took its data from the previous period.
    ''' Changing the branch mode or the upload preference shows a message and ends the process.
    ''' </summary>
    Private Function SaveData() As Boolean
        Dim entry As String = Nothing
        Dim entityDiffersFromUniqueId As Boolean = False
        Dim defterYuklemeTercihiChanged As Boolean = False

        ' Same lazy load as in LoadData: the table is queried only when it is Nothing or has no
        ' rows.
        If _entityInfo Is Nothing OrElse _entityInfo.Rows.Count = 0 Then _entityInfo = Dal_Helper.ExecuteDataTable("SELECT * FROM entityInformation", "entityInformation")

        Dim d As DataRow
        Dim retVal As Boolean

        ' With no saved row, NewRow gives a row with the table's schema that is not yet in the
        ' table.
        If _entityInfo.Rows.Count = 0 Then
            d = _entityInfo.NewRow
        Else
            d = _entityInfo.Rows(0)
        End If

        Try
            ' LoadData disables chkSube once a ledger period was submitted, so a disabled box can
            ' never count as a change of branch mode.
            If chkSube.Enabled Then
                If EntityUsesBatchID() <> chkSube.Checked Then
                    entityDiffersFromUniqueId = True
                End If
            End If
            If pnlDefterYuklemeTercihi.Enabled Then
                If (JournalObject.Entity_Information.GeciciVergiDonemleriBazindaYuklensin) Then
                    If optGeciciVergiDonemleriBazindaYukleme.Checked = False Then
                        JournalObject.Entity_Information.DefterYuklemeSekli = EntityInformation.DefterYuklemeTercihi.Tamami
                        defterYuklemeTercihiChanged = True
                    End If
                Else
                    If optGeciciVergiDonemleriBazindaYukleme.Checked Then
                        JournalObject.Entity_Information.DefterYuklemeSekli = EntityInformation.DefterYuklemeTercihi.GeciciVergiBazinda
                        defterYuklemeTercihiChanged = True
                    End If
                End If
            End If

            ' These fields use tabId -1, so a blank required value throws without switching tabs.
            ValidateEntry(d, "entityIdentifier", cboEntityIdentifier, lblEntityIdentifier, False, -1)
            ValidateEntry(d, "organizationIdentifier", txtOrganizationIdentifier, lblOrganizationIdentifier, False, -1)
            ValidateEntry(d, "organizationDescription", txtOrganizationDescription, lblOrganizationDescription, False, -1)
            ValidateEntry(d, "organizationBuildingNumber", txtOrganizationBuildingNumber, lblOrganizationBuildingNumber, False, -1)
            ValidateEntry(d, "organizationAddressStreet", txtOrganizationAddressStreet, lblOrganizationAddressStreet, False, -1)
            ValidateEntry(d, "organizationAddressStreet2", txtOrganizationAddressStreet2, lblOrganizationAddressStreet2, True, -1)
            ValidateEntry(d, "organizationAddressCity", txtOrganizationAddressCity, lblOrganizationAddressCity, False, -1)
            ValidateEntry(d, "organizationAddressZipOrPostalCode", txtOrganizationAddressZipOrPostalCode, lblOrganizationAddressZipOrPostalCode, False, -1)
            ValidateEntry(d, "organizationAddressCountry", txtOrganizationAddressCountry, lblOrganizationAddressCountry, False, -1)
            ValidateEntry(d, "entityPhoneNumberDescription", cboPhoneNumberDescription, lblPhoneNumberDescription, True, -1)
            ValidateEntry(d, "entityPhoneNumber", txtPhoneNumber, lblPhoneNumber, False, -1)
            ValidateEntry(d, "entityFaxNumber", txtEntityFaxNumber, lblEntityFaxNumber, True, -1)
            ValidateEntry(d, "entityEmailAddress", txtEntityEmailAddress, lblEntityEmailAddress, False, -1)
            ValidateEntry(d, "entityWebSite", txtEntityWebSite, lblEntityWebSite, False, -1)
            ValidateEntry(d, "businessDescription", cboBusinessDescription, lblBusinessDescription, False, -1)
            ValidateEntry(d, "fiscalYearStart", dteFiscalYearStart, lblFiscalYearStart, False, -1)
            ValidateEntry(d, "fiscalYearEnd", dteFiscalYearEnd, lblFiscalYearEnd, False, -1)

            Dim lreportEnd As Int32 = 0
            Dim lSQLText As String = String.Empty
            Dim dtTemp As DataTable


            Dim batchID As String = String.Empty

            ' Takes the batch code from the text box only when the resulting branch mode is on.
            ' Example: the entity uses a batch ID (True) and the user unchecked chkSube (differs
            ' True), so True Xor True = False and the empty batch ID is searched.
            If EntityUsesBatchID() Xor entityDiffersFromUniqueId Then
                batchID = txtSubeKodu.Text
            End If

            ' Fetches the newest journal document for that batch, ordered by uniqueID descending.
            lSQLText = "SELECT TOP 1 * FROM documentInformation WHERE entriesType=@entriesType AND batchID=@batchID ORDER BY uniqueID DESC"
            Dal_Helper.Parameters("entriesType") = "journal"
            Dal_Helper.Parameters("batchID") = batchID
            dtTemp = Dal_Helper.ExecuteDataTable(lSQLText, "documentInformation")

            ' IsNumeric keeps a null or non-numeric periodCoveredEnd from reaching the Int32
            ' conversion.
            If Not IsNothing(dtTemp) AndAlso dtTemp.Rows.Count > 0 AndAlso IsNumeric(dtTemp.Rows(0).Item("periodCoveredEnd")) Then
                lreportEnd = dtTemp.Rows(0).Item("periodCoveredEnd")
                Dim defterJulianEnd As glDate = New glDate(lreportEnd)
                ' The fiscal year end may not fall before the end of the last approved journal.
                ' This exit returns False without throwing, so the outer Catch message is not
                ' shown.
                If dteFiscalYearEnd.DateTime < defterJulianEnd.ToDate() Then
                    LinkMessageBox.Show("İşletme bilgileri kaydedilemedi." & vbCrLf & "'Dönem Bitiş Tarihi' bilgisi, son onaylanan yevmiye döneminin bitiş tarihinden büyük veya eşit olmalıdır.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            End If

            ' Accountant fields pass tabId 0, so a blank required value activates tab 0 of
            ' tbAccountantInfo before the exception.
            ValidateEntry(d, "accountantName", txtAccountantName, lblAccountantName, False, 0)
            ValidateEntry(d, "accountantTitle", cboAccountantTitle, lblAccountantTitle, False, 0)
            ValidateEntry(d, "accountantBuildingNumber", txtAccountantBuildingNumber, lblAccountantBuildingNumber, False, 0)
            ValidateEntry(d, "accountantStreet", txtAccountantStreet, lblAccountantStreet, False, 0)
            ValidateEntry(d, "accountantAddressStreet2", txtAccountantAddressStreet2, lblAccountantAddressStreet2, True, 0)
            ValidateEntry(d, "accountantCity", txtAccountantCity, lblAccountantCity, False, 0)
            ValidateEntry(d, "accountantCountry", txtAccountantCountry, lblAccountantZipOrPostalCode, False, 0)
            ValidateEntry(d, "accountantZipOrPostalCode", txtAccountantZipOrPostalCode, lblAccountantZipOrPostalCode, False, 0)
            ValidateEntry(d, "accountantEngagementTypeDescription", txtAccountantEngagementTypeDescription, lblAccountantEngagementTypeDescription, False, 0)
            ValidateEntry(d, "accountantContactPhoneNumberDescription", cboAccountantContactPhoneNumberDescription, lblAccountantContactPhoneNumberDescription, True, 0)
            ValidateEntry(d, "accountantContactPhoneNumber", txtAccountantContactPhoneNumber, lblAccountantContactPhoneNumber, True, 0)
            ValidateEntry(d, "accountantContactFaxNumber", txtAccountantContactFaxNumber, lblAccountantContactFaxNumber, True, 0)
            ValidateEntry(d, "accountantContactEmailAddress", txtAccountantContactEmailAddress, lblAccountantContactEmailAddress, True, 0)

            ' The auditor block is validated as a whole when either the name or the engagement
            ' description is non-blank. Otherwise every auditor column is blanked.
            If Not String.IsNullOrWhiteSpace(txtYMMName.Text) OrElse Not String.IsNullOrWhiteSpace(txtYMMEngagementTypeDescription.Text) Then
                ValidateEntry(d, "ymmName", txtYMMName, lblYMMName, False, 1)
                ValidateEntry(d, "ymmBuildingNumber", txtYMMBuildingNumber, lblYMMBuildingNumber, False, 1)
                ValidateEntry(d, "ymmStreet", txtYMMStreet, lblYMMStreet, False, 1)
                ValidateEntry(d, "ymmAddressStreet2", txtYMMAddressStreet2, lblYMMAddressStreet2, True, 1)
                ValidateEntry(d, "ymmCity", txtYMMCity, lblYMMCity, False, 1)
                ValidateEntry(d, "ymmCountry", txtYMMCountry, lblYMMCountry, False, 1)
                ValidateEntry(d, "ymmZipOrPostalCode", txtYMMZipOrPostalCode, lblYMMZipOrPostalCode, False, 1)
                ValidateEntry(d, "ymmEngagementTypeDescription", txtYMMEngagementTypeDescription, lblYMMEngagementTypeDescription, False, 1)
                ValidateEntry(d, "ymmContactPhoneNumberDescription", cboYMMContactPhoneNumberDescription, lblYMMContactPhoneNumberDescription, True, 1)
                ValidateEntry(d, "ymmContactPhoneNumber", txtYMMContactPhoneNumber, lblYMMContactPhoneNumber, True, 1)
                ValidateEntry(d, "ymmContactFaxNumber", txtYMMContactFaxNumber, lblYMMContactFaxNumber, True, 1)
                ValidateEntry(d, "ymmContactEmailAddress", txtYMMContactEmailAddress, lblYMMContactEmailAddress, True, 1)
            Else
                d("ymmName") = String.Empty
                d("ymmEngagementTypeDescription") = String.Empty
                d("ymmBuildingNumber") = String.Empty
                d("ymmStreet") = String.Empty
                d("ymmAddressStreet2") = String.Empty
                d("ymmCity") = String.Empty
                d("ymmCountry") = String.Empty
                d("ymmZipOrPostalCode") = String.Empty
                d("ymmContactPhoneNumberDescription") = String.Empty
                d("ymmContactPhoneNumber") = String.Empty
                d("ymmContactFaxNumber") = String.Empty
                d("ymmContactEmailAddress") = String.Empty
            End If

            ' Both counters use the defaults nullable True and tabId -1.
            ValidateEntry(d, "lastJournalLineNumberCounter", txtMaddeNo, lblMaddeNo)
            ValidateEntry(d, "lastJournalLineNumber", txtYevmiyeSiraNo, lblYevmiyeXml)

            ValidateSube(d)

            ' Defaults that hold for every profile except Muhasebeci. The VAT flag can only be
            ' stored as False by that profile.
            d("katmaDegereTabi") = True
            d("defterYuklemeTercihi") = CInt(EntityInformation.DefterYuklemeTercihi.Tamami)

            ' Only a row already in the table can be Modified. The DELETE is prepended to the same
            ' command text as the INSERT, so the single row is replaced. A new row gets zeroed
            ' last-journal columns instead.
            If d.RowState = DataRowState.Modified Then
                entry = "DELETE FROM entityInformation" & vbCrLf
            Else
                d("lastJournalPeriodStart") = 0
                d("lastJournalPeriodEnd") = 0
                d("lastJournalUniqueId") = 0
            End If
            ' Liquidation status and date are reset on every save and set again only for the
            ' Muhasebeci profile with chkTasfiye checked.
            d("tasfiyeDurumu") = EntityInformation.TasfiyeDurumu.None
            d("tasfiyeTarihi") = 0
            If ExtensionObject.UserProfile = MembershipProfile.ProfileLevels.Muhasebeci Then
                If chkTasfiye.Checked Then
                    If optTasfiye.Checked Then
                        d("tasfiyeDurumu") = EntityInformation.TasfiyeDurumu.TasfiyeninIlkYili
                        ' Int drops the time fraction, so a fiscal year start at OA value 45000.5
                        ' is stored as 45000.
                        d("tasfiyeTarihi") = CLng(Int(dteFiscalYearStart.DateTime.ToOADate))
                    Else
                        d("tasfiyeDurumu") = EntityInformation.TasfiyeDurumu.TasfiyeninSonrasindakiYillar
                        ' Goes through the dteTasfiyeTarihi case of ValidateEntry, which checks
                        ' the date against the fiscal year and the last journal period end.
                        ValidateEntry(d, "tasfiyeTarihi", dteTasfiyeTarihi, lblTasfiyeTarihi, False)
                    End If
                End If

                If chkKDVyeTabi.Checked = False Then
                    ' When previous-period VAT detail exists, the box is re-checked and the method
                    ' returns False with nothing written and no message shown here.
                    If VergiDetayHareketi_Exist_ForPreviousPeriod() Then
                        chkKDVyeTabi.Checked = True
                        Return False
                    End If
                    d("katmaDegereTabi") = chkKDVyeTabi.Checked
                End If
            End If

            d("defterYuklemeTercihi") = CInt(JournalObject.Entity_Information.DefterYuklemeSekli)

            ' Lists every column of the table. Substring drops the trailing comma. For columns a
            ' and b the text becomes INSERT INTO entityInformation (a,b) VALUES (@a,@b).
            entry += "INSERT INTO entityInformation ("
            For Each c As DataColumn In _entityInfo.Columns
                entry &= c.ColumnName & ","
            Next
            entry = entry.Substring(0, entry.Length - 1)
            entry += ") VALUES ("
            For Each c As DataColumn In _entityInfo.Columns
                entry += "@" & c.ColumnName & ","
                ' Each value goes in as its ToString text, so DBNull becomes an empty string and
                ' numbers become their text form.
                Dal_Helper.Parameters(c.ColumnName) = d.Item(c).ToString()
            Next
            entry = entry.Substring(0, entry.Length - 1) & ")"

            Dal_Helper.ExecuteNonQuery(entry)
            ' _SIN was loaded by LoadData only on the previous-period path. By now the
            ' entityInformation INSERT has already run, so a failure here leaves that row saved.
            If _entityDataFromPreviousPeriod Then
                If Not IsNothing(_SIN) Then
                    If _SIN.Rows.Count > 0 Then
                        Try
                            For Each r As DataRow In _SIN.Rows
                                entry = "INSERT INTO SIN ("
                                For Each c As DataColumn In _SIN.Columns
                                    ' ROW_ID, SNote and timestamp are skipped by a
                                    ' case-insensitive name match, both in the column list and in
                                    ' the parameters, so the two lists stay aligned.
                                    If String.Compare(c.ColumnName, "ROW_ID", True) <> 0 AndAlso
                                        String.Compare(c.ColumnName, "SNote", True) <> 0 AndAlso
                                        String.Compare(c.ColumnName, "timestamp", True) <> 0 Then
                                        entry &= c.ColumnName & ","
                                    End If
                                Next
                                entry = entry.Substring(0, entry.Length - 1)
                                entry += ") VALUES ("
                                For Each c As DataColumn In _SIN.Columns
                                    If String.Compare(c.ColumnName, "ROW_ID", True) <> 0 AndAlso
                                        String.Compare(c.ColumnName, "SNote", True) <> 0 AndAlso
                                        String.Compare(c.ColumnName, "timestamp", True) <> 0 Then
                                        entry += "@" & c.ColumnName & ","
                                        Dal_Helper.Parameters(c.ColumnName) = r.Item(c).ToString()
                                    End If
                                Next
                                entry = entry.Substring(0, entry.Length - 1) & ")"

                                Dal_Helper.ExecuteNonQuery(entry)
                            Next
                        Catch
                            ' Rethrows to the outer Catch, which shows the error and returns
                            ' False.
                            Throw
                        End Try
                    End If
                End If
            End If
            ' Writes the new branch mode to EntityUsesBatchID before the branch below reads it.
            If entityDiffersFromUniqueId Then EntityUsesBatchID = chkSube.Checked
            ' Only the Muhasebeci profile moves existing documentInformation rows between the
            ' empty batch ID and "0001" to match the new mode.
            If entityDiffersFromUniqueId AndAlso ExtensionObject.UserProfile = MembershipProfile.ProfileLevels.Muhasebeci Then
                If Not EntityUsesBatchID() Then
                    ' Update documentInformation to batchID = ""
                    entry = "UPDATE documentInformation SET batchID=@batchID_New WHERE batchID=@batchID_Old"
                    Dal_Helper.Parameters("batchID_New") = ""
                    Dal_Helper.Parameters("batchID_Old") = "0001"
                Else
                    ' Update documentInformation to batchID = "0001"
                    entry = "UPDATE documentInformation SET batchID=@batchID_New WHERE batchID=@batchID_Old"
                    Dal_Helper.Parameters("batchID_New") = "0001"
                    Dal_Helper.Parameters("batchID_Old") = ""
                End If
                Dal_Helper.ExecuteNonQuery(entry)
            End If

            ' Both objects are reloaded from the saved row, so the in-memory state matches what
            ' was written.
            JournalObject.Entity_Information.Load(d)
            LedgerObject.Entity_Information.Load(d)
            LinkMessageBox.Show("İşletme bilgileri başarıyla kaydedildi.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

            If entityDiffersFromUniqueId OrElse defterYuklemeTercihiChanged Then
                Dim message As String = ""
                If entityDiffersFromUniqueId AndAlso defterYuklemeTercihiChanged Then
                    message = "Şubeli çalışma şekli ile Defter Yükleme Şekli"
                ElseIf entityDiffersFromUniqueId Then
                    message = "Şubeli çalışma şekli"
                ElseIf defterYuklemeTercihiChanged Then
                    message = "Defter Yükleme Şekli"
                End If

                LinkMessageBox.Show(message & " değişti, lütfen uygulamayı yeniden başlatın!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                ' Environment.Exit ends the process, so the Return below is not reached.
                Environment.Exit(0)
                Return True
            End If

            retVal = True

        Catch ex As Exception
            ' Every validation exception from ValidateEntry or ValidateSube ends up here, with its
            ' own text shown under a common heading.
            LinkMessageBox.Show("İşletme bilgileri kaydedilemedi. Hata:" & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            retVal = False
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Checks one control and copies its value into fieldName of the row. It dispatches on the
    ''' exact runtime type, because GetType Is GetType does not match subclasses, so a control of
    ''' any other type is neither checked nor written. Failures either throw at once with a specific
    ''' message or set isValid and throw the generic blank-field message at the end. With the
    ''' defaults, nullable is True and tabId is -1.
    ''' </summary>
    Private Sub ValidateEntry(ByVal entityData As DataRow, ByVal fieldName As String, ByVal input As Object, ByVal lbl As UltraLabel, Optional ByVal nullable As Boolean = True, Optional ByVal tabId As Integer = -1)
        Dim errorControl As Control
        Dim isValid As Boolean = True

        errorControl = Nothing

        If input.GetType Is GetType(UltraTextEditor) Then
            Dim uteInput As UltraTextEditor = input
            If String.IsNullOrWhiteSpace(uteInput.Text) AndAlso Not nullable Then
                isValid = False
                errorControl = uteInput
            Else
                ' The email and engagement checks also run on blank text when nullable allows it.
                ' An engagement value of "-" skips the date check.
                If fieldName.ToLower.Contains("email") Then
                    If Link.Common.Admin.Tools.EmailAddressCheck(uteInput.Text) = False Then
                        uteInput.Focus()
                        Throw New Exception(Link.Common.Res.UI.GetString("Link_Common_Admin_frmNewUser.msgInvalidEmailAddress"))
                    End If
                ElseIf fieldName.ToLower.Contains("engagementtype") Then
                    Dim errormesage As String = String.Empty

                    If Trim(uteInput.Text) <> "-" Then
                        If CheckEngagementDate(uteInput.Text, errormesage) = False Then
                            uteInput.Focus()
                            Throw New Exception(errormesage)
                        End If
                    End If
                End If

                entityData(fieldName) = uteInput.Text
            End If
        ElseIf input.GetType Is GetType(UltraMaskedEdit) Then
            Dim uteInput As UltraMaskedEdit = input
            ' The masked editor ignores nullable: a blank raw value is always invalid.
            If String.IsNullOrWhiteSpace(uteInput.GetText(MaskMode.Raw)) Then
                isValid = False
                errorControl = uteInput
            Else
                entityData(fieldName) = uteInput.GetText(MaskMode.Raw)
            End If
        ElseIf input.GetType Is GetType(UltraDateTimeEditor) Then
            Dim udteInput As UltraDateTimeEditor = input
            If Not udteInput.IsDateValid Then
                isValid = False
                errorControl = udteInput
            Else
                Select Case udteInput.Name
                    Case "dteFiscalYearStart"
                        ' Applies only while the optTasfiye option is chosen and a liquidation
                        ' date is found. When the fiscal year end minus that date is under 365
                        ' days (for example 45300 - 45100 = 200), the start must equal the
                        ' liquidation date. The control is set to it before throwing, so saving
                        ' again passes.
                        If optTasfiye.Checked Then
                            Dim tasfiyetarihi As glDate = ExtensionObject.TasfiyeTarihiGetir(cboEntityIdentifier.Value.ToString)
                            If Not tasfiyetarihi Is Nothing Then
                                If Int(dteFiscalYearEnd.DateTime.ToOADate()) - tasfiyetarihi.ToJulian < 365 Then
                                    If udteInput.DateTime <> tasfiyetarihi.ToDate Then
                                        udteInput.DateTime = tasfiyetarihi.ToDate
                                        udteInput.Focus()
                                        Throw New Exception("Tasfiye döneminin mali yıl başlangıç tarihi, tasfiye tarihi olarak verilmelidir!")
                                    End If
                                End If
                            End If
                        End If
                    Case "dteTasfiyeTarihi"
                        If (udteInput.DateTime < dteFiscalYearStart.DateTime OrElse udteInput.DateTime > dteFiscalYearEnd.DateTime) Then
                            udteInput.Focus()
                            Throw New Exception("Tasfiye tarihi mali yıl içerisinde olmalıdır!")
                        End If
                        ' A row with lastJournalPeriodEnd 0 compares against OA date 0, so only
                        ' the fiscal-year bounds above restrict the date.
                        If udteInput.DateTime < Date.FromOADate(CLng(entityData("lastJournalPeriodEnd"))) Then
                            udteInput.Focus()
                            Throw New Exception("Tasfiye tarihi son yevmiye onay tarihinden (" & Date.FromOADate(CLng(entityData("lastJournalPeriodEnd"))).ToLongDateString & ") küçük olamaz!")
                        End If
                End Select
                ' Dates are stored as whole OA day numbers, the same form LoadData reads back with
                ' Date.FromOADate.
                entityData(fieldName) = CLng(Int(udteInput.DateTime.ToOADate))
            End If
        ElseIf input.GetType Is GetType(UltraComboEditor) Then
            Dim ucboInput As UltraComboEditor = input
            If ucboInput.Value Is Nothing AndAlso Not nullable Then
                isValid = False
                errorControl = ucboInput
            ElseIf ucboInput.Value Is Nothing Then
                entityData(fieldName) = String.Empty
            Else
                If fieldName.Contains("entityIdentifier") Then
                    ' The trimmed identifier must be 10 or 11 characters. For example, 9
                    ' characters is rejected and 12 is rejected.
                    If ucboInput.Value.ToString.Trim.Length <= 9 Then
                        Throw New Exception(lbl.Text & " bilgisi 10 haneden küçük olamaz!")
                    ElseIf ucboInput.Value.ToString.Trim.Length > 11 Then
                        Throw New Exception(lbl.Text & " bilgisi 11 haneden büyük olamaz!")
                    Else
                        ' A certificate check failure only shows a message. Saving continues and
                        ' the untrimmed Value is stored.
                        Try
                            SignatureHelper.loadLicense()
                            SignatureHelper.getKeyOrSmartCardSignManager(ucboInput.Value.ToString()).validateCertificate()
                        Catch exValidate As Exception
                            LinkMessageBox.Show("Sertifika doğrulaması yapılamadı!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    End If
                End If
                entityData(fieldName) = ucboInput.Value
            End If
        End If

        If isValid = False Then
            ' A negative tabId leaves the current tab active.
            If tabId >= 0 Then
                tbAccountantInfo.Tabs(tabId).Active = True
                tbAccountantInfo.ActiveTab = tbAccountantInfo.Tabs(tabId)
                tbAccountantInfo.SelectedTab = tbAccountantInfo.Tabs(tabId)
            End If
            If Not errorControl Is Nothing Then errorControl.Focus()
            ' IndexOf > 0 requires the text after the first character, which holds for label names
            ' beginning with "lbl". Engagement labels get the longer format hint.
            If lbl.Name.IndexOf("EngagementTypeDescription") > 0 Then
                Throw New Exception(lbl.Text & " bilgisi boş olamaz!" & vbCrLf & "Sözleşme açıklaması, Sözleşme çeşidi, sözleşme tarihi ve numarası aralarına "","" işareti konularak bu alana yazılacaktır. Eğer defterler işletme bünyesinde tutuluyorsa bu alana tire (-) işareti yazılacaktır")
            Else
                Throw New Exception(lbl.Text & " bilgisi boş olamaz!")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the branch rules when chkSube is checked, and otherwise clears batchID while leaving
    ''' batchDescription as it was.
    ''' </summary>
    Private Sub ValidateSube(ByVal entityData As DataRow)
        If chkSube.Checked Then
            ' The trimmed code must be exactly 4 characters. IsNumeric runs on the untrimmed text.
            ' "12a4" fails here, and "0000" passes but is rejected just below.
            If Trim(txtSubeKodu.Text).Length <> 4 OrElse Not IsNumeric(txtSubeKodu.Text) Then
                txtSubeKodu.Focus()
                Throw New Exception("Şube kodu nümerik ve 4 basamak olmalıdır!")
            Else
                If CType(txtSubeKodu.Text, Integer) = 0 Then
                    txtSubeKodu.Focus()
                    Throw New Exception("Şube kodu 0001 den başlamalıdır!")
                End If
            End If
            If String.IsNullOrWhiteSpace(txtSubeAdi.Text) Then
                txtSubeAdi.Focus()
                Throw New Exception("Şube adı boş olamaz!")
            Else
                ' Splits on single spaces. The last word must be "Şubesi", compared
                ' case-insensitively, and the words before it are joined without spaces. For
                ' example, "Merkez Şubesi" gives "Merkez".
                Dim sz As String() = Split(Trim(txtSubeAdi.Text), " ")
                Dim _subeadi As String = String.Empty
                If sz.Length < 2 OrElse String.Compare(sz(sz.Length - 1), "Şubesi", True) <> 0 Then
                    txtSubeAdi.Focus()
                    Throw New Exception("Şube adı değeri Şube ismi + ""Şubesi"" şeklinde yazılmalıdır!")
                Else
                    For i As Integer = 0 To sz.Length - 2
                        _subeadi += sz(i)
                    Next
                    ' The joined name must have at least 2 characters. "A Şubesi" fails here.
                    If Trim(_subeadi).Length < 2 Then
                        txtSubeAdi.Focus()
                        Throw New Exception("Şube adı değeri en az iki karakter olmalıdır!")
                    Else
                        ' Code "0001" and the name "Merkez" must go together: each one requires
                        ' the other.
                        If String.Compare(Trim(txtSubeKodu.Text), "0001") = 0 Then
                            If String.Compare(Trim(_subeadi), "Merkez", True) <> 0 Then
                                txtSubeAdi.Focus()
                                Throw New Exception("Şube kodu değeri '0001' iken Şube ismi 'Merkez Şubesi' olarak yazılmalıdır!")
                            End If
                        Else
                            If String.Compare(Trim(_subeadi), "Merkez", True) = 0 Then
                                txtSubeKodu.Focus()
                                Throw New Exception("Şube adı değeri 'Merkez Şubesi' iken Şube kodu '0001' olarak yazılmalıdır!")
                            End If
                        End If
                    End If
                End If
            End If
            ' The code is stored trimmed, while the description is stored as typed.
            entityData("batchID") = Trim(txtSubeKodu.Text)
            entityData("batchDescription") = txtSubeAdi.Text
        Else
            entityData("batchID") = String.Empty
        End If
    End Sub

End Class
