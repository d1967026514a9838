' Fills the entity information form from the first entityInformation row. If that table is empty,
' it falls back to company data from the previous period, then from the ERP, and loads the chosen
' row into JournalObject.Entity_Information before filling the controls. LoadData also starts two
' threads: one runs LoadServicesSettings, and CheckLoadServicesSettingsThread waits up to thirty
' seconds for it before aborting it. When the row records a last journal period, LoadData looks up
' the matching journal document to show its file names. It then makes the fields read-only that
' should no longer change, with the YMM profile level keeping more of them editable.
Option Explicit On
Option Infer Off

Imports Link.Genel.eDefter.Utils
Imports Link.Genel.eDefter.Utils.Generics
Imports System.Threading


Partial Public Class frmEntityInformation
    Inherits System.Windows.Forms.Form

#Region "Private Fields"

    ''' <summary>
    ''' Thread running LoadServicesSettings; CheckLoadServicesSettingsThread joins and aborts it
    ''' through this field, so it must be assigned and started before that watchdog starts.
    ''' </summary>
    Private _trd As Thread
    ''' <summary>
    ''' Watchdog thread that limits how long _trd may run.
    ''' </summary>
    Private _trdCheck As Thread

#End Region

#Region "Controls"

#End Region


#Region "Private Methods"

    ''' <summary>
    ''' Reads one data row, pushes it into JournalObject.Entity_Information and then copies its
    ''' columns into the controls. Most column reads index by name, so a source row without one of
    ''' those columns throws; only katmaDegereTabi and defterYuklemeTercihi are checked with
    ''' Columns.Contains first.
    ''' </summary>
    Private Sub LoadData()

        ' Only YMM users start with the VAT checkbox enabled; later steps can still disable it for
        ' them.
        If ExtensionObject.UserProfile <> Link.Common.Admin.MembershipProfile.ProfileLevels.YMM Then
            chkKDVyeTabi.Enabled = False
        End If

        ' Set before any control is filled; this method does not reset it.
        _loadingData = True

        ' A cached table with rows is reused; the query runs only when nothing is cached or the
        ' cache is empty.
        If _entityInfo Is Nothing OrElse _entityInfo.Rows.Count = 0 Then
            _entityInfo = Dal_Helper.ExecuteDataTable("SELECT * FROM entityInformation", "entityInformation")
        End If

        Dim entDT As DataRow

        ' With no stored row, previous-period data is preferred over ERP data; if neither exists
        ' the method returns with the form unfilled and no threads started.
        If _entityInfo.Rows.Count = 0 Then

            entDT = ExtensionObject.CompanyDataFromPreviousPeriod
            If entDT Is Nothing Then
                entDT = ExtensionObject.CompanyDataFromErp
            End If

            If entDT Is Nothing Then
                Exit Sub
            End If

            ' Marks the row as carried over, which later forces both journal counters to "0", and
            ' takes the general definitions from the previous period as well.
            _entityDataFromPreviousPeriod = True
            _SIN = ExtensionObject.GeneralDefinitionDataFromPreviousPeriod

        Else
            ' Only the first row is ever used; any further rows are ignored.
            entDT = _entityInfo.Rows(0)
        End If

        ' Must run before the threads start and before GeciciVergiDonemleriBazindaYuklensin and
        ' CloseOutStatus are read below, since those values come from this load.
        JournalObject.Entity_Information.Load(entDT)

        ' Errors while creating or starting either thread are swallowed so the form still loads.
        Try
            _trd = New Thread(AddressOf LoadServicesSettings)
            _trd.Start()
            _trdCheck = New Thread(AddressOf CheckLoadServicesSettingsThread)
            _trdCheck.Start()
        Catch
        End Try

        cboEntityIdentifier.Value = entDT("entityIdentifier").ToString

        ' The branch controls are filled only for a non-null, non-blank batchID; otherwise they
        ' keep their current state.
        If Not entDT("batchID") Is DBNull.Value AndAlso Not String.IsNullOrWhiteSpace(entDT("batchID").ToString) Then
            chkSube.Checked = True
            txtSubeKodu.Text = entDT("batchID").ToString
            txtSubeAdi.Text = entDT("batchDescription").ToString
        End If

        ' The VAT flag defaults to checked when the column is missing, null or blank. Otherwise
        ' CBool converts its text, so "False" gives unchecked and text that is neither Boolean nor
        ' numeric throws.
        If Not IsNothing(entDT) AndAlso
                    Not IsNothing(entDT.Table) AndAlso
                    Not IsNothing(entDT.Table.Columns) AndAlso
                    entDT.Table.Columns.Count > 0 Then
            If entDT.Table.Columns.Contains("katmaDegereTabi") AndAlso
                        Not entDT("katmaDegereTabi") Is DBNull.Value AndAlso
                        Not String.IsNullOrWhiteSpace(entDT("katmaDegereTabi").ToString) Then
                chkKDVyeTabi.Checked = CBool(entDT("katmaDegereTabi").ToString)
            Else
                chkKDVyeTabi.Checked = True
            End If
        Else
            chkKDVyeTabi.Checked = True
        End If

        If Not IsNothing(entDT) AndAlso
                    Not IsNothing(entDT.Table) AndAlso
                    Not IsNothing(entDT.Table.Columns) AndAlso
                    entDT.Table.Columns.Count > 0 Then
            ' The column's presence only decides whether to trust the loaded Entity_Information
            ' property; the radio choice comes from that property, and monthly upload is the
            ' default.
            If entDT.Table.Columns.Contains("defterYuklemeTercihi") AndAlso
                        Not entDT("defterYuklemeTercihi") Is DBNull.Value AndAlso
                        Not String.IsNullOrWhiteSpace(entDT("defterYuklemeTercihi").ToString) Then
                If JournalObject.Entity_Information.GeciciVergiDonemleriBazindaYuklensin Then
                    optGeciciVergiDonemleriBazindaYukleme.Checked = True
                    optAylikYukleme.Checked = False
                Else
                    optGeciciVergiDonemleriBazindaYukleme.Checked = False
                    optAylikYukleme.Checked = True
                End If
            Else
                optGeciciVergiDonemleriBazindaYukleme.Checked = False
                optAylikYukleme.Checked = True
            End If
        Else
            optGeciciVergiDonemleriBazindaYukleme.Checked = False
            optAylikYukleme.Checked = True
        End If

        txtOrganizationIdentifier.Text = entDT("organizationIdentifier").ToString
        txtOrganizationDescription.Text = entDT("organizationDescription").ToString
        txtOrganizationBuildingNumber.Text = entDT("organizationBuildingNumber").ToString
        txtOrganizationAddressStreet.Text = entDT("organizationAddressStreet").ToString
        txtOrganizationAddressStreet2.Text = entDT("organizationAddressStreet2").ToString
        txtOrganizationAddressCity.Text = entDT("organizationAddressCity").ToString
        txtOrganizationAddressZipOrPostalCode.Text = entDT("organizationAddressZipOrPostalCode").ToString
        txtOrganizationAddressCountry.Text = entDT("organizationAddressCountry").ToString

        cboPhoneNumberDescription.Value = entDT("entityPhoneNumberDescription").ToString
        txtPhoneNumber.Text = entDT("entityPhoneNumber").ToString
        txtEntityFaxNumber.Text = entDT("entityFaxNumber").ToString
        txtEntityEmailAddress.Text = entDT("entityEmailAddress").ToString
        txtEntityWebSite.Text = entDT("entityWebSite").ToString
        cboBusinessDescription.Value = entDT("businessDescription").ToString

        ' Fiscal dates are stored as OLE Automation day serials; CLng drops any fraction by
        ' rounding, and a null value throws.
        dteFiscalYearStart.DateTime = Date.FromOADate(CLng(entDT("fiscalYearStart")))
        dteFiscalYearEnd.DateTime = Date.FromOADate(CLng(entDT("fiscalYearEnd")))

        txtAccountantName.Text = entDT("accountantName").ToString

        If String.IsNullOrWhiteSpace(entDT("accountantTitle").ToString) Then
            ' A blank title selects the last item in the list.
            cboAccountantTitle.SelectedIndex = cboAccountantTitle.Items.Count - 1
        Else
            cboAccountantTitle.Value = entDT("accountantTitle").ToString
        End If
        txtAccountantBuildingNumber.Text = entDT("accountantBuildingNumber").ToString
        txtAccountantStreet.Text = entDT("accountantStreet").ToString
        txtAccountantAddressStreet2.Text = entDT("accountantAddressStreet2").ToString
        txtAccountantCity.Text = entDT("accountantCity").ToString
        txtAccountantCountry.Text = entDT("accountantCountry").ToString
        txtAccountantZipOrPostalCode.Text = entDT("accountantZipOrPostalCode").ToString
        txtAccountantEngagementTypeDescription.Text = entDT("accountantEngagementTypeDescription").ToString
        cboAccountantContactPhoneNumberDescription.Value = entDT("accountantContactPhoneNumberDescription").ToString
        txtAccountantContactPhoneNumber.Text = entDT("accountantContactPhoneNumber").ToString
        txtAccountantContactFaxNumber.Text = entDT("accountantContactFaxNumber").ToString
        txtAccountantContactEmailAddress.Text = entDT("accountantContactEmailAddress").ToString

        ' The YMM block is written only when ymmName has text; with an empty name those controls
        ' are left untouched.
        If Not String.IsNullOrEmpty(entDT("ymmName").ToString) Then
            txtYMMName.Text = entDT("ymmName").ToString
            txtYMMBuildingNumber.Text = entDT("ymmBuildingNumber").ToString
            txtYMMStreet.Text = entDT("ymmStreet").ToString
            txtYMMAddressStreet2.Text = entDT("ymmAddressStreet2").ToString
            txtYMMCity.Text = entDT("ymmCity").ToString
            txtYMMCountry.Text = entDT("ymmCountry").ToString
            txtYMMZipOrPostalCode.Text = entDT("ymmZipOrPostalCode").ToString
            txtYMMEngagementTypeDescription.Text = entDT("ymmEngagementTypeDescription").ToString
            cboYMMContactPhoneNumberDescription.Value = entDT("ymmContactPhoneNumberDescription").ToString
            txtYMMContactPhoneNumber.Text = entDT("ymmContactPhoneNumber").ToString
            txtYMMContactFaxNumber.Text = entDT("ymmContactFaxNumber").ToString
            txtYMMContactEmailAddress.Text = entDT("ymmContactEmailAddress").ToString
        End If

        ' Carried-over data restarts both journal counters at "0" instead of reusing the stored
        ' ones.
        If _entityDataFromPreviousPeriod Then
            txtMaddeNo.Text = "0"
            txtYevmiyeSiraNo.Text = "0"
        Else
            txtMaddeNo.Text = entDT("lastJournalLineNumberCounter").ToString
            txtYevmiyeSiraNo.Text = entDT("lastJournalLineNumber").ToString
        End If

        ' Liquidation controls are shown only to YMM users. Not in liquidation means unchecked
        ' with the fiscal year end as the date; covering the period also uses the year end; any
        ' other status reads the date from tasfiyeTarihi.
        If ExtensionObject.UserProfile = Link.Common.Admin.MembershipProfile.ProfileLevels.YMM Then
            toolUpdateLastApproveInfo.Visible = True
            chkTasfiye.Visible = True
            If JournalObject.Entity_Information.CloseOutStatus = Defter.EntityInformation.TasfiyeDurumu.Tasfiye_Degil Then
                chkTasfiye.Checked = False
                dteTasfiyeTarihi.DateTime = dteFiscalYearEnd.DateTime
            Else
                chkTasfiye.Checked = True
                If JournalObject.Entity_Information.CloseOutStatus = Defter.EntityInformation.TasfiyeDurumu.Tasfiye_Yapilan_Donemi_Kapsiyor Then
                    optTasfiye.Checked = True
                    dteTasfiyeTarihi.DateTime = dteFiscalYearEnd.DateTime
                Else
                    optTasfiyeOncesi.Checked = True
                    dteTasfiyeTarihi.DateTime = Date.FromOADate(CLng(entDT("tasfiyeTarihi")))
                End If

            End If
        End If

        ' Zero means no last journal; the dates are set only when the checks below pass.
        _LastJournalStartDate = 0
        _LastJournalEndDate = 0

#Region "Son Bilgileri Goster"

        ' A positive start serial means a journal was already produced; CLng throws if the value
        ' is null.
        If CLng(entDT("lastJournalPeriodStart")) > 0 Then

            ' Fallback data leaves _entityInfo empty, so locking and the document lookup apply
            ' only to a stored row.
            If _entityInfo.Rows.Count > 0 Then

                Dim lastUniqueID As String = entDT("lastJournalUniqueId").ToString
                If lastUniqueID.Length = 1 Then
                    lastUniqueID = "0" & lastUniqueID
                End If

                _LastJournalStartDate = CLng(entDT("lastJournalPeriodStart"))
                _LastJournalEndDate = CLng(entDT("lastJournalPeriodEnd"))
                ' Displays the stored day serials as day/month/year text.
                txtJournalStartDate.Text = Date.FromOADate(_LastJournalStartDate).ToString("dd/MM/yyyy")
                txtJournalEndDate.Text = Date.FromOADate(_LastJournalEndDate).ToString("dd/MM/yyyy")

                Dim str_SQL As String

                ' The query finds the Yevmiye document for the same period, counters and batch;
                ' "1=1" lets every condition, including the optional one appended below, start
                ' with AND.
                str_SQL = "SELECT documentName,beratName,UUID" _
                        & " FROM documentInformation" _
                        & " WHERE 1=1" _
                        & " AND batchID=@batchID" _
                        & " AND periodCoveredStart=@periodCoveredStart" _
                        & " AND periodCoveredEnd=@periodCoveredEnd" _
                        & " AND lastJournalLineNumber=@lastJournalLineNumber" _
                        & " AND lastJournalLineNumberCounter=@lastJournalLineNumberCounter" _
                        & " AND entriesType=@entriesType "


                ' Parameters are set by name on the shared helper before the query runs; the
                ' period bounds go in as integers and the counters as text.
                Dal_Helper.Parameters("batchID") = JournalObject.Entity_Information.BatchID
                Dal_Helper.Parameters("periodCoveredStart") = CInt(entDT("lastJournalPeriodStart").ToString)
                Dal_Helper.Parameters("periodCoveredEnd") = CInt(entDT("lastJournalPeriodEnd").ToString)
                Dal_Helper.Parameters("lastJournalLineNumber") = entDT("lastJournalLineNumber").ToString
                Dal_Helper.Parameters("lastJournalLineNumberCounter") = entDT("lastJournalLineNumberCounter").ToString
                Dal_Helper.Parameters("entriesType") = Defter.DefterType.Yevmiye.ToString
                ' For batch-using entities the text box batch must also match. An empty box sends
                ' "", so both batch conditions must then hold together.
                If Link.Genel.eDefter.Utils.Generics.EntityUsesBatchID Then
                    str_SQL += " AND batchID=@batchID_FromTextBox "
                    If Not IsNothing(txtSubeKodu.Text) AndAlso Not IsDBNull(txtSubeKodu.Text) AndAlso
                        Not String.IsNullOrEmpty(txtSubeKodu.Text) Then
                        Dal_Helper.Parameters("batchID_FromTextBox") = txtSubeKodu.Text
                    Else
                        Dal_Helper.Parameters("batchID_FromTextBox") = ""
                    End If
                End If
                Dim dt As DataTable = Dal_Helper.ExecuteDataTable(str_SQL, "entityInformation")

                ' Only the first match is shown. A non-empty UUID on it disables the VAT checkbox,
                ' even for YMM users.
                If dt.Rows.Count > 0 Then
                    With dt.Rows(0)
                        txtYevmiyeXml.Text = .Item("documentName").ToString
                        txtBeratXml.Text = .Item("beratName").ToString

                        If Not IsNothing(.Item("UUID")) AndAlso
                            Not .Item("UUID") Is DBNull.Value AndAlso
                            Not String.IsNullOrEmpty(.Item("UUID").ToString) Then
                            chkKDVyeTabi.Enabled = False
                        End If
                    End With
                End If

                ' Once a journal exists, the fiscal start, both counters and the upload preference
                ' are fixed.
                dteFiscalYearStart.ReadOnly = True
                txtYevmiyeSiraNo.ReadOnly = True
                txtMaddeNo.ReadOnly = True

                pnlDefterYuklemeTercihi.Enabled = False

                ' Branch fields stay editable only for a YMM user whose entity already uses a
                ' branch.
                If ExtensionObject.UserProfile <> Link.Common.Admin.MembershipProfile.ProfileLevels.YMM OrElse Not chkSube.Checked Then
                    chkSube.Enabled = False
                    txtSubeKodu.ReadOnly = True
                    txtSubeAdi.ReadOnly = True
                End If


                ' Non-YMM users also lose the fiscal year end and the VAT flag at this point.
                If ExtensionObject.UserProfile <> Link.Common.Admin.MembershipProfile.ProfileLevels.YMM Then
                    dteFiscalYearEnd.ReadOnly = True
                    chkKDVyeTabi.Enabled = False
                End If
            End If
        End If

#End Region


    End Sub

    ''' <summary>
    ''' Waits up to 30000 milliseconds for _trd. If it has not finished, the thread is aborted; any
    ''' exception from Abort is swallowed, and a finished thread is left alone.
    ''' </summary>
    Private Sub CheckLoadServicesSettingsThread()

        If Not _trd.Join(30000) Then
            Try
                _trd.Abort()
            Catch
            End Try
        End If
    End Sub


#End Region

End Class
