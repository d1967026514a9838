' Collects a smart-card PIN, or lets the user continue read-only, and chooses which tax identifier
' the PIN belongs to. On load with ShowReadOnly set, LoadVKN fills the identifier combo from the
' sign servers or from local card certificate serials. Choosing an identifier loads a remembered
' PIN from the exe's app settings or from the sign servers. OK, or Enter in the PIN box, checks
' and stores the PIN, sets Defter.RunReadOnly and closes with DialogResult.OK. Callers read PIN
' after the dialog closes.
Imports Link.Genel.eDefter.Utils
Imports Link.Genel.Signature
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win
Imports Link.Common.Admin
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinListView
Imports System.Configuration

Public Class frmSmartCardPin
    Private _PIN As String
    ''' <summary>
    ''' Must be set before the form loads, because the Load handler reads it to decide whether to
    ''' show the read-only option and the identifier list.
    ''' </summary>
    Private _ShowReadOnly As Boolean
    Private Sub toolOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolOk.Click
        Try
            If chkReadOnly.Checked = False Then

                If String.IsNullOrWhiteSpace(txtPIN.Text) Then

                    MessageBox.Show("Lütfen akıllı kart PIN değerini giriniz!", Me.Text,
                         MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub

                End If

                ' The identifier comes from the combo only for smart cards in read-only-capable
                ' mode; otherwise the journal's XbrlIdentifier is used.
                If ShowReadOnly OrElse String.IsNullOrEmpty(JournalObject.SignServerAddress) Then
                    Dim vergiNo As String
                    If ShowReadOnly AndAlso SignatureHelper.CardType = KeyOrSmartCardSignManager.KeyCardType.SmartCard Then
                        If cboVKN.SelectedItem Is Nothing Then
                            Throw New Exception("Lütfen Vergi Kimlik No seçiniz!")
                        Else
                            vergiNo = cboVKN.SelectedItem.ToString()
                        End If
                    Else
                        vergiNo = JournalObject.Entity_Information.XbrlIdentifier
                    End If

                    ' Without a sign server the PIN is checked locally before anything is stored;
                    ' a wrong PIN leaves the form open and PIN unchanged.
                    If Not JournalObject.UseSignServer Then
                        If Not VerifyPIN(vergiNo, txtPIN.Text) Then

                            MessageBox.Show("Hatalı PIN girişi yaptınız!", Me.Text,
                             MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub

                        End If

                        Me.PIN = txtPIN.Text

                        SavePIN(vergiNo, txtPIN.Text, chkRemember.Checked)
                    Else
                        ' The services call reads the identifier from the journal, so an empty
                        ' XbrlIdentifier is temporarily replaced by the selected one and restored
                        ' in Finally even if saving throws.
                        Dim changeXbrl As Boolean = False
                        Dim oldVergiNo As String = String.Empty
                        If String.IsNullOrEmpty(JournalObject.Entity_Information.XbrlIdentifier) Then
                            changeXbrl = True
                            oldVergiNo = JournalObject.Entity_Information.XbrlIdentifier
                            JournalObject.Entity_Information.XbrlIdentifier = vergiNo
                        End If

                        Try
                            SavePIN2Services(txtPIN.Text, chkRemember.Checked)
                            Me.PIN = txtPIN.Text
                        Finally
                            If changeXbrl Then
                                JournalObject.Entity_Information.XbrlIdentifier = oldVergiNo
                            End If
                        End Try
                    End If
                Else
                    ' When read-only mode is not offered and a sign server address exists, the PIN
                    ' goes straight to the services without local verification.
                    SavePIN2Services(txtPIN.Text, chkRemember.Checked)
                    Me.PIN = txtPIN.Text
                End If

                Defter.RunReadOnly = False
            Else

                ' With read-only checked, no PIN checks run at all and only the run mode is set.
                Defter.RunReadOnly = True

            End If
        Catch ex As Exception
            ' Any failure, including the missing-identifier exception, is shown and the form stays
            ' open without a DialogResult.
            MessageBox.Show(ex.Message, Me.Text,
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub toolCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolCancel.Click
        ' When shown modally, closing this way gives the caller Cancel, and RunReadOnly is left
        ' untouched.
        Me.Close()
    End Sub


    ''' <summary>
    ''' Set on a successful OK, but LoadPINFromServices also overwrites it, with the decrypted value
    ''' or an empty string, before OK is pressed.
    ''' </summary>
    Public Property PIN() As String
        Get
            Return _PIN
        End Get
        Set(ByVal value As String)
            _PIN = value
        End Set
    End Property

    Public Property ShowReadOnly As Boolean
        Get
            Return _ShowReadOnly
        End Get
        Set(value As Boolean)
            _ShowReadOnly = value
        End Set
    End Property

    Private Sub frmKirilimEkle_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If ShowReadOnly Then
            chkReadOnly.Visible = True
            ' Height 237 and the group at 41 leave room above the PIN group for the identifier
            ' row; LoadVKN may shrink this again.
            Me.Height = 237
            grpPIN.Top = 41
            LoadVKN()
        End If

    End Sub

    Private Sub chkReadOnly_CheckedChanged(sender As Object, e As EventArgs) Handles chkReadOnly.CheckedChanged
        ' Clearing the text means no typed PIN remains once the user switches to read-only.
        If chkReadOnly.Checked Then
            grpPIN.Enabled = False
            cboVKN.Enabled = False
            txtPIN.Text = ""
        Else
            grpPIN.Enabled = True
            cboVKN.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Looks up the key "SCData" followed by the identifier, for example "SCData1234567890", and
    ''' decrypts its value into the PIN box. When the key is absent nothing changes, so earlier text
    ''' stays.
    ''' </summary>
    Public Sub LoadPIN()

        Dim vergiNo As String
        If ShowReadOnly Then
            If cboVKN.SelectedItem Is Nothing Then
                Exit Sub
            Else
                vergiNo = cboVKN.SelectedItem.ToString()
            End If
        Else
            vergiNo = JournalObject.Entity_Information.XbrlIdentifier
        End If

        ' The config is opened by a full path built from the application directory and assembly
        ' name, so it expects the running assembly to be an .exe in that folder.
        Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe")

        Dim ManageVal = config.AppSettings.Settings("SCData" & vergiNo)

        If ManageVal IsNot Nothing Then
            chkRemember.Checked = True
            txtPIN.Text = DencryptText(ManageVal.Value).ToString
        End If
    End Sub

    ''' <summary>
    ''' Walks the configured sign servers in order, skipping rows with a blank SValue. Any server
    ''' that fails to connect aborts the whole search with a DefterException. The first server
    ''' returning a non-empty PIN fills the box and ticks remember.
    ''' </summary>
    Public Sub LoadPINFromServices()

        Dim akYaklasilmis As Boolean = False

        Dim akAddresses() As DataRow

        Dim akAddress As String = String.Empty

        akAddresses = JournalObject.SignServerAddressesRows

        Dim vergiNo As String
        If ShowReadOnly Then
            If cboVKN.SelectedItem Is Nothing Then
                Exit Sub
            Else
                vergiNo = cboVKN.SelectedItem.ToString()
            End If
        Else
            vergiNo = JournalObject.Entity_Information.XbrlIdentifier
        End If

        For Each akAdd As DataRow In akAddresses

            If String.IsNullOrWhiteSpace(akAdd("SValue").ToString) Then Continue For

            akAddress = akAdd("SValue").ToString

            ' SignService is re-initialised per address, so the following read goes to the server
            ' just connected.
            akYaklasilmis = SignService.Initialize(akAddress)

            If Not akYaklasilmis Then

                Throw New DefterException(ExceptionEnumarations.eDefterError.ImzaSunucusundaHata,
                                          "'" & akAddress & "' için imza sunucusuna bağlanılamadı!")

            End If

            Dim retMsg As String = ""

            Dim pinval As String = SignService.ReadPINFromService(vergiNo, retMsg)

            If Not String.IsNullOrEmpty(pinval) Then
                Me.PIN = DencryptText(pinval).ToString
            Else
                Me.PIN = String.Empty
            End If

            If String.IsNullOrEmpty(Me.PIN) Then Continue For

            chkRemember.Checked = True
            txtPIN.Text = Me.PIN
            Exit For

        Next

    End Sub

    ''' <summary>
    ''' Uses the same server walk, returning the first identifier array that is not Nothing. It
    ''' returns Nothing when every row is blank or every server returns Nothing. An empty array
    ''' still ends the search.
    ''' </summary>
    Public Function LoadVKNsFromServices() As String()

        Dim akYaklasilmis As Boolean = False

        Dim akAddresses() As DataRow

        Dim akAddress As String = String.Empty

        akAddresses = JournalObject.SignServerAddressesRows

        For Each akAdd As DataRow In akAddresses

            If String.IsNullOrWhiteSpace(akAdd("SValue").ToString) Then Continue For

            akAddress = akAdd("SValue").ToString

            akYaklasilmis = SignService.Initialize(akAddress)

            If Not akYaklasilmis Then

                Throw New DefterException(ExceptionEnumarations.eDefterError.ImzaSunucusundaHata,
                                          "'" & akAddress & "' için imza sunucusuna bağlanılamadı!")

            End If

            Dim retMsg As String = ""
            Dim vknArray() As String
            vknArray = SignService.ReadVKNsFromService(retMsg)

            If IsNothing(vknArray) Then Continue For

            Return vknArray

        Next

        Return Nothing

    End Function

    Private Sub LoadVKN()

        ' Keys other than smart cards need no identifier, so the combo stays hidden and the form
        ' uses the compact 198-high layout.
        If SignatureHelper.CardType <> KeyOrSmartCardSignManager.KeyCardType.SmartCard Then
            grpPIN.Top = 13
            chkReadOnly.Top = 112
            Me.Height = 198
            txtPIN.Focus()
            Exit Sub
        End If

        Try
            Dim vertiNo() As String

            If JournalObject.UseSignServer Then
                vertiNo = LoadVKNsFromServices()
            Else
                SignatureHelper.loadLicense()
                ' The license is loaded before the card is queried for certificate serials.
                vertiNo = SmartCardManager.getAvailableCertificateSerials(False)
            End If

            If Not IsNothing(vertiNo) Then
                For Each sVertiNo In vertiNo
                    ' Empty entries are dropped, though the count test below still uses the raw
                    ' array length.
                    If String.IsNullOrEmpty(sVertiNo) Then Continue For
                    cboVKN.Items.Add(sVertiNo)
                Next
            End If

            If JournalObject.UseSignServer Then
                ' At this point nothing is selected yet, so this call returns early because
                ' ShowReadOnly is true on this path.
                LoadPINFromServices()
            End If

            ' A single identifier is selected automatically and the compact layout is used. With
            ' two or more, the combo is shown unselected, and OK throws until the user picks one.
            If Not IsNothing(vertiNo) AndAlso vertiNo.Length = 1 Then
                cboVKN.SelectedIndex = 0
                grpPIN.Top = 13
                chkReadOnly.Top = 112
                Me.Height = 198
                txtPIN.Focus()
            Else
                lblVKN.Visible = True
                cboVKN.Visible = True
            End If

        Catch ex As Exception

            System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text,
                               System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)

            ' Checking the box also runs its CheckedChanged handler, which disables the PIN group
            ' and clears the text, so the user can only continue read-only.
            chkReadOnly.Checked = True
            cboVKN.Enabled = False

        End Try

    End Sub

    Private Sub cboVKN_SelectionChanged(sender As Object, e As EventArgs) Handles cboVKN.SelectionChanged
        Try
            ' Uses the same PIN source as LoadVKN, so a remembered PIN follows the selected
            ' identifier.
            If JournalObject.UseSignServer Then
                LoadPINFromServices()
            Else
                LoadPIN()
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text,
                               System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub txtPin_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPIN.KeyDown

        ' Plain Enter submits through the OK button's handler; Shift+Enter and Ctrl+Enter are
        ' ignored.
        If e.KeyCode = Keys.Enter AndAlso Not e.Shift AndAlso Not e.Control Then

            toolOk.PerformClick()
        End If
    End Sub

End Class
