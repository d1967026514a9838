' Code-behind for a Windows Forms dialog that shows and edits an entity's details: branch,
' accountant and YMM contact and address fields, liquidation (tasfiye) options and the journal
' upload preference. On load it fills the phone-type and accountant-title combos, then calls
' LoadData inside a Try, so a failure only shows a message and the form still opens. The save
' button calls SaveData. The last-approve button reads the newest journal row from
' documentInformation, locks that period on Generics.JournalObject, copies the values into
' entityInformation and reloads. Database work goes through the lazily created Dal and Dal_Helper,
' which share one DAL instance for the form's lifetime.
Imports System.IO.Compression
Imports System.Xml
Imports Link.Genel.eDefter.Utils
Imports Link.Genel.Signature
Imports Link.Common.Controls
Imports Link.Genel.Schematron
Imports Link.Genel.eDefter.UI.modMain
Imports Link.Genel.eDefterAnaliz

Partial Public Class frmEntityInformation
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtSubeKodu As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtSubeAdi As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents tbAccountantInfo As Common.Controls.WinContainers.WinTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents grpYMMAddress As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents txtYMMZipOrPostalCode As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
    Friend WithEvents lblYMMCountry As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtYMMCountry As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblYMMZipOrPostalCode As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblYMMCity As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtYMMCity As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblYMMAddressStreet2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtYMMAddressStreet2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblYMMStreet As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtYMMStreet As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblYMMBuildingNumber As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtYMMBuildingNumber As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblYMMName As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents grpYMMContactInfo As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents txtYMMContactFaxNumber As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
    Friend WithEvents cboYMMContactPhoneNumberDescription As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblYMMContactFaxNumber As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtYMMContactPhoneNumber As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
    Friend WithEvents lblYMMContactPhoneNumberDescription As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblYMMContactPhoneNumber As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblYMMContactEmailAddress As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtYMMContactEmailAddress As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtYMMEngagementTypeDescription As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblYMMEngagementTypeDescription As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtYMMName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cboAccountantTitle As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblAccountantEngagementTypeDescription As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents toolUpdateLastApproveInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkTasfiye As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents optTasfiyeOncesi As System.Windows.Forms.RadioButton
    Friend WithEvents optTasfiye As System.Windows.Forms.RadioButton
    Friend WithEvents grpTasfiye As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents dteTasfiyeTarihi As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents lblTasfiyeTarihi As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkKDVyeTabi As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents optAylikYukleme As System.Windows.Forms.RadioButton
    Friend WithEvents optGeciciVergiDonemleriBazindaYukleme As System.Windows.Forms.RadioButton
    Friend WithEvents lblDefterYuklemeTercihi As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlDefterYuklemeTercihi As System.Windows.Forms.Panel

    ''' <summary>
    ''' Set only by the DataTable constructor and holds the caller's table reference; with the
    ''' parameterless constructor it stays Nothing.
    ''' </summary>
    Private _entityInfo As DataTable = Nothing
    Private _SIN As BaseSignature = Nothing
    Private _dal As Common.Data.DAL = Nothing
    Private _dal_Helper As DALHelper = Nothing
    ''' <summary>
    ''' Reset to False after LoadData finishes in the Load handler and after the last-approve
    ''' update.
    ''' </summary>
    Private _loadingData As Boolean = False
    Private _entityDataFromPreviousPeriod As Boolean = False

    Private _LastJournalStartDate As Int64 = 0
    Private _LastJournalEndDate As Int64 = 0

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Stores the caller's table in _entityInfo after the designer controls exist, so later loading
    ''' code can read it.
    ''' </summary>
    Public Sub New(entityInfo As DataTable)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _entityInfo = entityInfo

    End Sub

    Private ReadOnly Property Dal As Common.Data.DAL
        Get
            ' The DAL is created on first use with a SQLClient connection type and three False
            ' options, then reused on every later call.
            If _dal Is Nothing Then
                _dal = New Common.Data.DAL(Common.Data.ConnectionTypes.SQLClient, False, False, False)
            End If
            Return _dal
        End Get
    End Property

    Protected ReadOnly Property Dal_Helper As DALHelper
        Get
            ' The helper is built over the Dal property, so Dal and Dal_Helper always work through
            ' the same DAL object.
            If _dal_Helper Is Nothing Then
                _dal_Helper = New DALHelper(Dal)
            End If
            Return _dal_Helper
        End Get
    End Property

    Private Sub frmEntityInformation_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' If DialogResult is No, CloseForm is not called, so closing with No skips its pre-close
        ' checks.
        If Me.DialogResult <> DialogResult.No Then
            CloseForm() 'Formu kapatmadan önce tüm kontrolleri yapmalıyız
        End If
    End Sub

    Private Sub frmEntityInformation_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        'Burada tüm kontroller doldurulacak.


        modMain.CreateTelefonTipList(cboPhoneNumberDescription)
        ' The accountant and YMM phone-type combos get the same list as the entity's own phone
        ' combo.
        modMain.CreateTelefonTipList(cboAccountantContactPhoneNumberDescription)
        modMain.CreateTelefonTipList(cboYMMContactPhoneNumberDescription)

        Me.cboAccountantTitle.Items.Add("SM", "Serbest Muhasebeci") 'SM:Serbest Muhasebeci
        Me.cboAccountantTitle.Items.Add("SMMM", "Serbest Muhasebeci Mali Müşavir")  'SMMM:Serbest Muhasebeci Mali Müşavir
        ' An empty key maps to the staff option, so a blank title value selects "Muhasebe
        ' Personeli" instead of SM or SMMM.
        Me.cboAccountantTitle.Items.Add("", "Muhasebe Personeli")

        ' A load error is reported as an information message and is not rethrown, so the form
        ' opens with whatever LoadData filled before failing.
        Try
            LoadData()
        Catch ex As Exception
            LinkMessageBox.Show("İşletme bilgileri yüklenirken hata oluştu! Hata:" & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        _loadingData = False

    End Sub

    Private Sub toolSave_Click_1(sender As System.Object, e As EventArgs) Handles toolSave.Click
        SaveData()
    End Sub

    Private Sub toolUpdateLastApproveInfo_Click(sender As Object, e As EventArgs) Handles toolUpdateLastApproveInfo.Click
        Dim sqlstr As String
        Dim jDT As DataTable
        Dim r As DataRow
        Dim jUniqueID As Integer
        Dim p1 As Integer
        Dim p2 As Integer
        Dim jlineNumber As Integer
        Dim jlineNumberCounter As Integer
        Dim batchID As String = String.Empty
        ' Answering No leaves before any query runs, so nothing is read, locked or written.
        If LinkMessageBox.Show("Son Yevmiye Onay bilgileri, sistemde oluşturulmuş olan son deftere göre değiştirilecek, devam etmek istiyor musunuz?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

        ' When the entity does not use batch IDs, batchID keeps its String.Empty initial value,
        ' and both the SELECT and the UPDATE filter on that same value.
        If Generics.EntityUsesBatchID Then
            batchID = Me.txtSubeKodu.Text
        End If


        'Defterin alıındığı tarihler kontrol edilecek.
        sqlstr = "SELECT TOP 1 * FROM documentInformation WHERE entriesType=@entriesType AND batchID=@batchID ORDER BY uniqueID DESC"
        Dal_Helper.Parameters("entriesType") = "journal"
        Dal_Helper.Parameters("batchID") = batchID
        jDT = Dal_Helper.ExecuteDataTable(sqlstr, "documentInformation")
        With jDT
            ' At least one matching journal row is needed. With none, Rows(0) throws here, before
            ' the Try below, so no local handler catches it.
            r = .Rows(0)
            ' The first seven characters of the uniqueID text are dropped and the rest is
            ' implicitly converted to Integer. For a 10-character ID ending in "123", jUniqueID
            ' becomes 123. Text shorter than seven characters, or a non-numeric remainder, throws.
            jUniqueID = r("uniqueID").ToString.Substring(7)
            ' The period bounds are read as integers and reused twice: they build glDate values
            ' for the journal object and are written to entityInformation.
            p1 = r("periodCoveredStart")
            p2 = r("periodCoveredEnd")
            jlineNumber = r("lastJournalLineNumber")
            jlineNumberCounter = r("lastJournalLineNumberCounter")
        End With
        r = Nothing

        ' The in-memory journal document gets the period bounds before LockJournalPeriod runs, so
        ' the lock sees the period of the newest stored journal.
        Generics.JournalObject.Document_Info.PeriodCoveredStart = New Defter.glDate(p1)
        Generics.JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(p2)

        ' Runs before the UPDATE and outside its Try. If the lock throws, entityInformation is
        ' left unchanged.
        Generics.JournalObject.LockJournalPeriod(jlineNumberCounter, String.Empty)

        ' Every entityInformation row whose batchID matches gets the newest journal's period,
        ' line-number counters and numeric unique ID.
        sqlstr = "UPDATE entityInformation SET lastJournalPeriodStart=@lastJournalPeriodStart,lastJournalPeriodEnd=@lastJournalPeriodEnd," & _
                 "lastJournalLineNumber=@lastJournalLineNumber,lastJournalLineNumberCounter=@lastJournalLineNumberCounter," & _
                 "lastJournalUniqueId=@lastJournalUniqueId WHERE batchID=@batchID "
        Try
            Dal_Helper.Parameters("lastJournalPeriodStart") = p1
            Dal_Helper.Parameters("lastJournalPeriodEnd") = p2
            Dal_Helper.Parameters("lastJournalLineNumber") = jlineNumber
            Dal_Helper.Parameters("lastJournalLineNumberCounter") = jlineNumberCounter
            Dal_Helper.Parameters("lastJournalUniqueId") = jUniqueID
            ' batchID is set again with the same value because the helper's parameter collection
            ' also carries the five values set just above.
            Dal_Helper.Parameters("batchID") = batchID

            Dal_Helper.ExecuteNonQuery(sqlstr)
            ' The form is reloaded only after the UPDATE succeeds, so the new approve info is
            ' shown. If the UPDATE fails, the old values stay on screen.
            LoadData()
            LinkMessageBox.Show("Son onay bilgileri başarıyla güncellendi.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            LinkMessageBox.Show("Son onay bilgileri güncellenemedi! Hata:" & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Reached after both success and a caught UPDATE error. It is not reached if the SELECT or
        ' the lock threw earlier.
        _loadingData = False

    End Sub

    ''' <summary>
    ''' Loads the signature license first and then fills cboEntityIdentifier with the available
    ''' certificate serials.
    ''' </summary>
    Private Sub LoadServicesSettings()
        SignatureHelper.loadLicense()

        Try
            ' Any error from reading certificate serials is swallowed, which leaves the combo's
            ' previous data source in place.
            cboEntityIdentifier.DataSource = SmartCardManager.getAvailableCertificateSerials(True)
        Catch
        End Try
    End Sub


End Class
