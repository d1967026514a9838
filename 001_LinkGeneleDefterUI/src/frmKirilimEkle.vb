' Runs a modal dialog where the user picks a breakdown either as free text or as a field key from
' a fixed combo list, and returns it through Kirilim and KirilimText with DialogResult OK. Keys
' picked from the combo are stored with a leading "@", while free text is stored as typed.
' GetKirilimText reverses this by removing the "@" and mapping a key back to its Turkish caption.
' The combo list filled on Load and the Select Case in GetKirilimText list the same keys, so a key
' added to one needs adding to the other.
Imports Infragistics
Imports Infragistics.Win.UltraWinEditors
Public Class frmKirilimEkle

#Region "Properties"
    Public Property Kirilim As String
    Public Property KirilimText As String
#End Region

#Region "Events"
    Private Sub toolOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolOk.Click
        If optKrilimTipi.CheckedIndex = 0 Then
            Kirilim = txtKirilim.Text
            KirilimText = txtKirilim.Text
        Else
            ' With no combo selection the handler returns early, so the dialog stays open and both
            ' properties keep their earlier values.
            If cboKirilim.Value Is Nothing Then Exit Sub
            Kirilim = "@" & cboKirilim.Value.ToString
            KirilimText = cboKirilim.Text
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Closes without setting DialogResult to OK and without touching Kirilim or KirilimText.
    ''' </summary>
    Private Sub toolCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Only indexes 0 and 1 change visibility; any other index leaves both inputs as they were.
    ''' </summary>
    Private Sub optKrilimTipi_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optKrilimTipi.ValueChanged
        If optKrilimTipi.CheckedIndex = 0 Then
            cboKirilim.Visible = False
            txtKirilim.Visible = True
        ElseIf optKrilimTipi.CheckedIndex = 1 Then
            cboKirilim.Visible = True
            txtKirilim.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Each Add takes the stored key first and the shown caption second; toolOk_Click reads the key
    ''' from Value and the caption from Text.
    ''' </summary>
    Private Sub frmKirilimEkle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        cboKirilim.Items.Add("entityIdentifier", "Vergi Kimlik No")
        cboKirilim.Items.Add("organizationIdentifier", "İşletme Kısa Adı")
        cboKirilim.Items.Add("organizationDescription", "Ticari Ünvanı")
        cboKirilim.Items.Add("organizationBuildingNumber", "Bina / Kapı No")
        cboKirilim.Items.Add("organizationAddressStreet", "Cadde")
        cboKirilim.Items.Add("organizationAddressStreet2", "Sokak")
        cboKirilim.Items.Add("organizationAddressCity", "Şehir")
        cboKirilim.Items.Add("organizationAddressZipOrPostalCode", "Posta Kodu")
        cboKirilim.Items.Add("organizationAddressCountry", "Ülke")
        cboKirilim.Items.Add("entityPhoneNumberDescription", "Telefon Tipi")
        cboKirilim.Items.Add("entityPhoneNumber", "Telefon Numarası")
        cboKirilim.Items.Add("entityFaxNumber", "Fax Numarası")
        cboKirilim.Items.Add("entityEmailAddress", "E-Posta Adresi")
        cboKirilim.Items.Add("entityWebSite", "Web Sitesi")
        cboKirilim.Items.Add("businessDescription", "Faaliyet Konusu")
        cboKirilim.Items.Add("fiscalYearStart", "Mali Dönem Başlangıç Tarihi")
        cboKirilim.Items.Add("fiscalYearEnd", "Mali Dönem Bitiş Tarihi")
        cboKirilim.Items.Add("fiscalYear", "Mali Dönem Yıl")
        cboKirilim.Items.Add("journalPeriodMonth", "Yevmiye Dönemi (Ay)")
        cboKirilim.Items.Add("accountantName", "SM/SMMM/YMM Adı")
        cboKirilim.Items.Add("accountantEngagementTypeDescription", "SM/SMMM/YMM Sözleşme Açıklaması")


        ' The two branch keys are offered only when this flag is set, but GetKirilimText maps them
        ' either way.
        If Utils.Generics.EntityUsesBatchID Then
            cboKirilim.Items.Add("batchID", "Şube Kodu")
            cboKirilim.Items.Add("batchDescription", "Şube Adı")
        End If

    End Sub
#End Region

#Region "Functions"
    Public Shared Function GetKirilimText(value As String) As String
        If value.Substring(0, 1) = "@" Then value = value.Substring(1)
        Select Case value
            Case "entityIdentifier"
                Return "Vergi Kimlik No"
            Case "organizationIdentifier"
                Return "İşletme Kısa Adı"
            Case "organizationDescription"
                Return "Ticari Ünvanı"
            Case "organizationBuildingNumber"
                Return "Bina / Kapı No"
            Case "organizationAddressStreet"
                Return "Cadde"
            Case "organizationAddressStreet2"
                Return "Sokak"
            Case "organizationAddressCity"
                Return "Şehir"
            Case "organizationAddressZipOrPostalCode"
                Return "Posta Kodu"
            Case "organizationAddressCountry"
                Return "Ülke"
            Case "entityPhoneNumberDescription"
                Return "Telefon Tipi"
            Case "entityPhoneNumber"
                Return "Telefon Numarası"
            Case "entityFaxNumber"
                Return "Fax Numarası"
            Case "entityEmailAddress"
                Return "E-Posta Adresi"
            Case "entityWebSite"
                Return "Web Sitesi"
            Case "businessDescription"
                Return "Faaliyet Konusu"
            Case "fiscalYearStart"
                Return "Mali Dönem Başlangıç Tarihi"
            Case "fiscalYearEnd"
                Return "Mali Dönem Bitiş Tarihi"
            Case "fiscalYear"
                Return "Mali Dönem Yıl"
            Case "journalPeriodMonth"
                Return "Yevmiye Dönemi (Ay)"
            Case "accountantName"
                Return "SM/SMMM/YMM Adı"
            Case "accountantEngagementTypeDescription"
                Return "SM/SMMM/YMM Sözleşme Açıklaması"
            Case "batchID"
                Return "Şube Kodu"
            Case "batchDescription"
                Return "Şube Adı"
            ' Unknown values come back without their "@", so "@xyz" returns "xyz" and "Kasa"
            ' returns "Kasa".
            Case Else
                Return value
        End Select
    End Function
#End Region

End Class
