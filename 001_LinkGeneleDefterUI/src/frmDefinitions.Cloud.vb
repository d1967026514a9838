' Lets the user pick a cloud service for the definitions form, check its login fields, test the
' connection in the background and show a usage bar. A combo selection sets the service on Cloud
' and LoadCloudUIBehaviour enables or disables the company code, user name and Padw fields. It
' also records their first values in the _OnDiscard fields, which mark "not yet captured" with
' "|". The test button starts bgTestCloud, which runs TestCloud and passes its outcome back
' through _cloudTestSuccessfull and the message fields. A successful test can then start
' bgStatCloud to fill the usage panel.
Imports System.Threading
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Link.Common.Controls
Imports Link.Common.UI.General
Imports Link.Genel.eDefter.Utils

Partial Public Class frmDefinitions

    Inherits System.Windows.Forms.Form

#Region " Control Variables "

#End Region

#Region " Cloud Functions "

    ''' <summary>
    ''' Re-runs TestCloud before copying the form values into Cloud. A failure that left an error
    ''' message restores the _OnDiscard snapshot and reinitialises Cloud before showing it.
    ''' </summary>
    Private Sub SaveCloudSettings()
        Try

            Dim message As String = ""

            ' Cleared first so that a message left by an earlier test cannot trigger the restore
            ' branch below.
            msgErrorTestCloud = String.Empty
            If Not TestCloud(message) Then
                ' TestCloud returns False with no message when nothing is selected or index 0 (no
                ' cloud) is chosen. In those cases nothing is restored or shown.
                If Not String.IsNullOrEmpty(msgErrorTestCloud) Then
                    DiscardCloudSettings()
                    Cloud.InitializeCloud(message)
                    LinkMessageBox.Show(Me, msgErrorTestCloud, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    msgErrorTestCloud = String.Empty
                End If
                ' Leaves Cloud as TestCloud left it, which is blanked whenever a test step failed.
                Exit Sub
            End If

            'Eğer test yapılırken sıkıntı olmadıysa değerleri nesnelere aktaralım
            Cloud.UserName = txtCloudUserName.Text
            ' These writes repeat what TestCloud already stored on success, so the saved values
            ' match what was tested.
            Cloud.Padw = txtCloudPadw.Text

            ' DataValue is taken through ToString and CInt, so a non-numeric DataValue throws and
            ' the catch below shows the message.
            Cloud.CloudType(True) = CInt(cboCloudType.SelectedItem.DataValue.ToString)

            ' Services that take no company code get the journal's XBRL identifier instead of the
            ' disabled, empty textbox.
            If Cloud.CompanyCodeNone Then
                Cloud.CompanyCode = Generics.JournalObject.Entity_Information.XbrlIdentifier
            Else
                Cloud.CompanyCode = txtCloudCorporateCode.Text
            End If

        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the combo from the rows of LoadCloudAPI_Members, then selects the entry that matches
    ''' the saved cloud type.
    ''' </summary>
    Private Sub LoadCloudSettings()

        Dim dt As DataTable = Cloud.LoadCloudAPI_Members

        ' Each row supplies the CloudType value, the display text and the image of one combo
        ' entry; rows are added in table order.
        For Each row As DataRow In dt.Rows
            Dim item As New ValueListItem()
            item.DataValue = row.Item("CloudType")
            item.DisplayText = row.Item("CloudDescription").ToString
            item.Appearance.Image = row.Item("CloudImage")
            cboCloudType.ValueList.ValueListItems.Add(item)
        Next

        ' FindCloudTypeItem also captures the discard value of the cloud type, so it must run
        ' after the list has been filled.
        cboCloudType.SelectedItem = FindCloudTypeItem()

        ShowPassword_CanBePressed()

    End Sub

    ''' <summary>
    ''' Writes the snapshot taken in LoadCloudUIBehaviour and FindCloudTypeItem back into Cloud. Any
    ''' exception is swallowed, so a partial restore goes unreported.
    ''' </summary>
    Private Sub DiscardCloudSettings()
        Try
            Cloud.CloudType(True) = strCloudType_OnDiscard
            Cloud.CompanyCode = strCloudCorporateCode_OnDiscard
            Cloud.UserName = strCloudUserName_OnDiscard
            Cloud.Padw = strCloudPadw_OnDiscard
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the combo entry whose DataValue equals the current Cloud type, or Nothing when none
    ''' matches. On a match it also stores that value as the discard cloud type.
    ''' </summary>
    Private Function FindCloudTypeItem() As ValueListItem
        For Each item As ValueListItem In cboCloudType.Items
            If CInt(item.DataValue) = Cloud.CloudType(True) Then
                'Şimdilik SaveCloudSettings() bunu kontrol etmediği için buraya da ekledik
                strCloudType_OnDiscard = CInt(item.DataValue)
                Return item
            End If
        Next
        ' Reached when the list is empty or no entry matches, which leaves the combo with no
        ' selection.
        Return Nothing
    End Function

    ''' <summary>
    ''' Stores the form values in Cloud, checks the licence and then calls Cloud.TestCloud. On any
    ''' failure the four Cloud fields are blanked and msgErrorTestCloud says why. Message receives
    ''' whatever Cloud.TestCloud reports.
    ''' </summary>
    Private Function TestCloud(Optional ByRef Message As String = "") As Boolean
        ' Returns before touching Cloud or any message field, so callers see False with both
        ' messages empty.
        If IsNothing(cboCloudType.SelectedItem) Then Return False

        Dim message2 As String = ""
        ' The service is reinitialised before every test, so earlier connection state is not
        ' reused.
        Cloud.InitializeCloud(message2)

        'Bulut seçilmemiş ise test yapmaya gerek yok.
        If cboCloudType.SelectedIndex = 0 Then
            ' Index 0 stands for "no cloud": settings are cleared and False is returned with no
            ' error text, so SaveCloudSettings stays silent.
            Cloud.UserName = String.Empty
            Cloud.Padw = String.Empty
            Cloud.CloudType(True) = 0
            Cloud.CompanyCode = String.Empty
            Return False
        End If

        ' Values are written into Cloud before the licence check and the test, because both read
        ' them from Cloud.
        Cloud.UserName = txtCloudUserName.Text
        Cloud.Padw = txtCloudPadw.Text

        Cloud.CloudType(True) = CInt(cboCloudType.SelectedItem.DataValue.ToString)

        If Cloud.CompanyCodeNone Then
            Cloud.CompanyCode = Generics.JournalObject.Entity_Information.XbrlIdentifier
        Else
            Cloud.CompanyCode = txtCloudCorporateCode.Text
        End If

        ' A licence exception ends the test before any connection attempt, and its text becomes
        ' the error shown to the user.
        Try
            Generics.JournalObject.CheckCloudLicense()
        Catch ex As Exception
            _cloudTestSuccessfull = False
            Cloud.UserName = String.Empty
            Cloud.Padw = String.Empty
            Cloud.CloudType(True) = 0
            Cloud.CompanyCode = String.Empty
            msgErrorTestCloud = ex.Message
            Return (False)
        End Try


        ' Both outcomes build a message around the selected entry's display text.
        ' bgTestCloud_RunWorkerCompleted shows it after the worker ends.
        If Cloud.TestCloud(Message) Then
            _cloudTestSuccessfull = True
            msgSuccessTestCloud = "'" & cboCloudType.SelectedItem.DisplayText & "' bulut bağlantı testi başarılı."
            Return True
        Else
            _cloudTestSuccessfull = False
            Cloud.UserName = String.Empty
            Cloud.Padw = String.Empty
            Cloud.CloudType(True) = 0
            Cloud.CompanyCode = String.Empty
            msgErrorTestCloud = "'" & cboCloudType.SelectedItem.DisplayText & "' bulut bağlantı testi başarısız."
            Return False
        End If


    End Function

    ''' <summary>
    ''' Checks the selection and the error-provider state of each enabled field, then runs the test
    ''' on bgTestCloud behind a modal waiting form.
    ''' </summary>
    Private Sub btnCloudTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCloudTest.Click
        ' Ignores clicks while a test is still running, so only one worker runs at a time.
        If bgTestCloud.IsBusy Then Exit Sub

        ' All three checks are needed: nothing selected, the "no cloud" entry, or a Cloud type of
        ' 0 left by a failed test.
        If IsNothing(cboCloudType.SelectedItem) OrElse cboCloudType.SelectedIndex = 0 OrElse Cloud.CloudType(True) = 0 Then
            LinkMessageBox.Show(Me, "Lütfen bulut bağlantı testi yapmak istediğiniz servisi seçiniz.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Uses the error texts set by LoadCloudUIBehaviour and the Validated handlers instead of
        ' re-reading the textboxes. Disabled fields always have an empty error.
        If Not String.IsNullOrEmpty(errCloud.GetError(txtCloudCorporateCode)) Then
            LinkMessageBox.Show(Me, "Lütfen bulut bağlantı testi hesabınıza ait firma kodunuzu giriniz.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If Not String.IsNullOrEmpty(errCloud.GetError(txtCloudUserName)) Then
            LinkMessageBox.Show(Me, "Lütfen bulut bağlantı testi hesabınıza ait kullanıcı adınızı giriniz.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If Not String.IsNullOrEmpty(errCloud.GetError(txtCloudPadw)) Then
            LinkMessageBox.Show(Me, "Lütfen bulut bağlantı testi hesabınıza ait şifrenizi giriniz.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The timer polls the waiting form's cancel flag while the worker runs.
        tmrUIBehaviour.Start()

        bgTestCloud.RunWorkerAsync()

        ' ShowDialog blocks here until CloseWaitingForm closes the form from RunWorkerCompleted.
        ' For this reason the worker is started before it.
        ShowWaitingForm("Bulut testi yapılıyor, lütfen bekleyiniz.")

    End Sub

    ''' <summary>
    ''' Runs TestCloud on the worker thread. Results reach RunWorkerCompleted only through the
    ''' message fields and _cloudTestSuccessfull, which are cleared first.
    ''' </summary>
    Private Sub bgTestCloud_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgTestCloud.DoWork
        msgSuccessTestCloud = String.Empty
        msgErrorTestCloud = String.Empty
        Dim message As String = String.Empty
        Try
            ' The return value is ignored; success or failure is read later from
            ' _cloudTestSuccessfull.
            TestCloud(message)
        Catch ex As Exception
            ' Keeps any message TestCloud had already set and adds a blank line before the
            ' exception text.
            If Not String.IsNullOrEmpty(msgErrorTestCloud) Then msgErrorTestCloud &= vbCrLf

            ' Without an inner exception, the text Cloud.TestCloud put in message is shown beside
            ' the error. Otherwise the inner exception's message is shown as the detail.
            If IsNothing(ex.InnerException) Then
                msgErrorTestCloud &= "'" & cboCloudType.SelectedItem.DisplayText & "' bulut bağlantı testi aşamasında hata oluştu." & vbCrLf & vbCrLf & "Mesaj: " & message & vbCrLf & "Hata: " & ex.Message
            Else
                msgErrorTestCloud &= "'" & cboCloudType.SelectedItem.DisplayText & "' bulut bağlantı testi aşamasında hata: " & vbCrLf & vbCrLf & ex.Message & vbCrLf & "Detay: " & ex.InnerException.Message
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Closes the waiting form, handles cancellation and reports the result. After a successful
    ''' test it starts the stats worker.
    ''' </summary>
    Private Sub bgTestCloud_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgTestCloud.RunWorkerCompleted
        CloseWaitingForm()
        ' Cancelling puts back the snapshot, reselects the matching entry, reinitialises Cloud and
        ' refreshes the field states, so the form returns to its pre-test state.
        If e.Cancelled Then
            LinkMessageBox.Show(Me, "'" & cboCloudType.SelectedItem.DisplayText & "' bulut bağlantı testi durduruldu.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            DiscardCloudSettings()
            cboCloudType.SelectedItem = FindCloudTypeItem()
            Dim msg As String = ""
            Cloud.InitializeCloud(msg)
            LoadCloudUIBehaviour()
            Exit Sub
        End If

        'bulut kullanım ve istatistik tasarımını da güncelleyelim...
        If _cloudTestSuccessfull Then
            ' A stats worker that is still busy is aborted rather than restarted, so no new stats
            ' are loaded on that pass.
            If bgStatCloud.IsBusy Then
                bgStatCloud.Abort()
                bgStatCloud.Dispose()
            Else
                bgStatCloud.RunWorkerAsync()
            End If
        End If

        ' Success and error messages are shown independently. Both are cleared afterwards, so the
        ' next test starts clean.
        If Not String.IsNullOrEmpty(msgSuccessTestCloud) Then
            LinkMessageBox.Show(Me, msgSuccessTestCloud, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        If Not String.IsNullOrEmpty(msgErrorTestCloud) Then
            LinkMessageBox.Show(Me, msgErrorTestCloud, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        msgSuccessTestCloud = String.Empty
        msgErrorTestCloud = String.Empty
    End Sub

#End Region

#Region " Cloud Stats "

    ''' <summary>
    ''' Loads usage stats into _stats after the form is shown. Any exception leaves _stats as
    ''' Nothing, which the completion handler treats as "hide the panel".
    ''' </summary>
    Private Sub bgStatCloud_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgStatCloud.DoWork
        Try
            ' Cleared first so a failed or cancelled run never leaves older stats behind.
            _stats = Nothing

            ' Polls every 100 ms until _formShown is set. If that flag is never set, the worker
            ' keeps waiting.
            While Not _formShown
                Thread.Sleep(100)
            End While

            ' Checked after the wait, because a test that ran in the meantime may have changed the
            ' flag.
            If Not _cloudTestSuccessfull Then
                e.Cancel = True
                Exit Sub
            End If

            _stats = Cloud.CloudUsageStats("")
        Catch ex As Exception
            _stats = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the usage panel from _stats as a single progress bar that fills the panel.
    ''' </summary>
    Private Sub bgStatCloud_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgStatCloud.RunWorkerCompleted
        ' A cancelled run has already set _stats to Nothing, so this check handles it before the
        ' Cancelled test below.
        If Not IsNothing(e.Error) OrElse IsNothing(_stats) Then
            pnlCloudUsageStats.Visible = False
            Exit Sub
        End If

        If e.Cancelled Then pnlCloudUsageStats.Visible = False

        Try
            ' Clearing first makes sure each run leaves exactly one progress bar in the panel.
            pnlCloudUsageStats.Controls.Clear()
            pnlCloudUsageStats.Enabled = True


            'Alt Bölüm
            Dim progressBarWithCaption As New ProgressBarWithCaption
            With progressBarWithCaption
                .AutoSize = False
                .Dock = DockStyle.Fill

                .DisplayStyle = ProgressBarWithCaption.ProgressBarDisplayText.Percentage
                ' With no capacity in GB or MB the bar is filled (1 of 1) and shows only the
                ' remaining MB. For example, RemainingInMB = 300 gives "Kalan miktar = 300 MB".
                If _stats.CapacityInGB = 0 AndAlso _stats.CapacityInMB = 0 Then
                    .CustomText = "Kalan miktar = " & _stats.RemainingInMB.ToString() & " MB"
                    .Maximum = 1
                    .Value = 1
                    .DisplayStyle = ProgressBarWithCaption.ProgressBarDisplayText.CustomText
                ElseIf _stats.CapacityInGB = 0 AndAlso _stats.CapacityInMB > 0 Then
                    ' A capacity under 1 GB is scaled in MB; for example, 512 MB with 128 MB used
                    ' gives Maximum 512 and Value 128.
                    .Maximum = Convert.ToInt32(_stats.CapacityInMB)
                    .Value = Convert.ToInt32(_stats.UsageInMB)
                    .CustomText = "(" & _stats.UsageInMB.ToString & " MB / " & _stats.CapacityInMB.ToString & "MB)"
                ElseIf _stats.CapacityInGB > 15 Then
                    ' Above 15 GB the bar is scaled in GB, so for example 20 GB with 5 GB used
                    ' gives Maximum 20 and Value 5.
                    .Maximum = Convert.ToInt32(_stats.CapacityInGB)
                    .Value = Convert.ToInt32(_stats.UsageInGB)
                    .CustomText = "(" & _stats.UsageInGB.ToString & " GB / " & _stats.CapacityInGB.ToString & "GB)"
                Else
                    ' For 1 to 15 GB the MB values are used: 10 GB held as 10240 MB with 2048 MB
                    ' used gives a bar of 2048 of 10240.
                    .Maximum = Convert.ToInt32(_stats.CapacityInMB)
                    .Value = Convert.ToInt32(_stats.UsageInMB)
                    .CustomText = "(" & _stats.UsageInMB.ToString & " MB / " & _stats.CapacityInMB.ToString & " MB)"
                End If

                ' Replaces every caption set above with the StatString of a new CloudUsageStats
                ' call made on the UI thread. Only Maximum and Value from the branches remain.
                .CustomText = Cloud.CloudUsageStats("").StatString
            End With


            pnlCloudUsageStats.Controls.Add(progressBarWithCaption)
            pnlCloudUsageStats.Visible = True

        Catch ex As Exception
            pnlCloudUsageStats.Visible = False
            _stats = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Stops the test worker when the user presses cancel on the waiting form, and stops polling
    ''' once that is done.
    ''' </summary>
    Private Sub tmrUIBehaviour_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrUIBehaviour.Tick
        If Not IsNothing(_waitingForm) AndAlso _waitingForm.CancelProcess Then
            If bgTestCloud.IsBusy Then
                bgTestCloud.Abort()
                bgTestCloud.Dispose()
            End If
            tmrUIBehaviour.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Shows a single waiting form modally, creating it only when none exists.
    ''' </summary>
    Private Sub ShowWaitingForm(waitingMsg As String)
        Me.Cursor = Cursors.WaitCursor

        If _waitingForm Is Nothing Then
            _waitingForm = New frmWaitingWithButton(waitingMsg)
        End If
        ' A local copy is kept because CloseWaitingForm sets _waitingForm to Nothing while
        ' ShowDialog is still waiting. Dispose then needs the original reference.
        Dim waitingForm As frmWaitingWithButton = _waitingForm
        waitingForm.ShowDialog()
        waitingForm.Dispose()
    End Sub

    ''' <summary>
    ''' Must run only while a waiting form exists; with _waitingForm at Nothing the Close call would
    ''' throw.
    ''' </summary>
    Private Sub CloseWaitingForm()
        Me.Cursor = Cursors.Default

        _waitingForm.Close()
        _waitingForm = Nothing
    End Sub

    ''' <summary>
    ''' Each change of selection sets the service type with argument False, reinitialises Cloud and
    ''' redraws the field states.
    ''' </summary>
    Private Sub cboCloudType_ValueChanged(sender As Object, e As EventArgs) Handles cboCloudType.ValueChanged
        ' Stats from the previous service are hidden at once; LoadCloudUIBehaviour may load them
        ' again.
        pnlCloudUsageStats.Visible = False

        If IsNothing(cboCloudType.SelectedItem) Then
            Cloud.CloudType(False) = 0
        Else
            Cloud.CloudType(False) = CInt(cboCloudType.SelectedItem.DataValue)
        End If

        Dim msg As String = ""
        Cloud.InitializeCloud(msg)

        LoadCloudUIBehaviour()

    End Sub

    Private Sub LoadCloudUIBehaviour()
        'CloudCorporateCode has Enable utilization
        If Cloud.CompanyCodeNone Then
            ' The field is disabled and its error cleared so it no longer blocks the test button.
            lblCloudCorporateCode.Enabled = False
            txtCloudCorporateCode.Enabled = False
            errCloud.SetError(txtCloudCorporateCode, String.Empty)
            txtCloudCorporateCode.Text = String.Empty

            ' "|" means the discard value has not been captured yet. For a service with no such
            ' field, it takes Cloud's value only when the field is flagged as required and
            ' non-empty, and otherwise becomes empty.
            If strCloudCorporateCode_OnDiscard = "|" Then
                If Cloud.CompanyCodeMust Then
                    If String.IsNullOrEmpty(Cloud.CompanyCode) Then
                        strCloudCorporateCode_OnDiscard = String.Empty
                    Else
                        strCloudCorporateCode_OnDiscard = Cloud.CompanyCode
                    End If
                Else
                    strCloudCorporateCode_OnDiscard = String.Empty
                End If
            End If
        Else
            lblCloudCorporateCode.Enabled = True
            txtCloudCorporateCode.Enabled = True
            txtCloudCorporateCode.Text = Cloud.CompanyCode
            ' On first load the current Cloud value becomes the discard value, which
            ' DiscardCloudSettings restores later.
            If strCloudCorporateCode_OnDiscard = "|" Then strCloudCorporateCode_OnDiscard = Cloud.CompanyCode

            ' An empty enabled field gets an error text, which btnCloudTest_Click checks before
            ' testing.
            If String.IsNullOrEmpty(txtCloudCorporateCode.Text) Then
                errCloud.SetError(txtCloudCorporateCode, "Bulut firma kodunuzu giriniz!")
            Else
                errCloud.SetError(txtCloudCorporateCode, String.Empty)
            End If
        End If

        'CloudUserName has Enable utilization
        If Cloud.UserNameNone Then
            ' Same rules as the company code: disabled and cleared when the service takes no user
            ' name, with a one-time capture of the discard value.
            lblCloudUserName.Enabled = False
            txtCloudUserName.Enabled = False
            errCloud.SetError(txtCloudUserName, String.Empty)
            txtCloudUserName.Text = String.Empty

            If strCloudUserName_OnDiscard = "|" Then
                If Cloud.UserNameMust Then
                    If String.IsNullOrEmpty(Cloud.UserName) Then
                        strCloudUserName_OnDiscard = String.Empty
                    Else
                        strCloudUserName_OnDiscard = Cloud.UserName
                    End If
                Else
                    strCloudUserName_OnDiscard = String.Empty
                End If
            End If
        Else
            lblCloudUserName.Enabled = True
            txtCloudUserName.Enabled = True
            txtCloudUserName.Text = Cloud.UserName
            If strCloudUserName_OnDiscard = "|" Then strCloudUserName_OnDiscard = Cloud.UserName

            If String.IsNullOrEmpty(txtCloudUserName.Text) Then
                errCloud.SetError(txtCloudUserName, "Bulut kullanıcı adınızı giriniz!")
            Else
                errCloud.SetError(txtCloudUserName, String.Empty)
            End If
        End If

        'CloudPadw has Enable utilization
        If Cloud.PadwNone() Then
            ' Padw follows the same pattern as the two fields above; its discard value is captured
            ' only while it still holds "|".
            lblCloudPadw.Enabled = False
            txtCloudPadw.Enabled = False
            errCloud.SetError(txtCloudPadw, String.Empty)
            txtCloudPadw.Text = String.Empty

            If strCloudPadw_OnDiscard = "|" Then
                If Cloud.PadwMust Then
                    If String.IsNullOrEmpty(Cloud.Padw) Then
                        strCloudPadw_OnDiscard = String.Empty
                    Else
                        strCloudPadw_OnDiscard = Cloud.Padw
                    End If
                Else
                    strCloudPadw_OnDiscard = String.Empty
                End If
            End If
        Else
            lblCloudPadw.Enabled = True
            txtCloudPadw.Enabled = True
            txtCloudPadw.Text = Cloud.Padw
            If strCloudPadw_OnDiscard = "|" Then strCloudPadw_OnDiscard = Cloud.Padw

            If String.IsNullOrEmpty(txtCloudPadw.Text) Then
                errCloud.SetError(txtCloudPadw, "Bulut şifrenizi giriniz!")
            Else
                errCloud.SetError(txtCloudPadw, String.Empty)
            End If
        End If

        'CloudUsageStats
        If Not Cloud.SupportsStats Then
            ' Services without stats hide the panel. Otherwise stats are loaded only after a
            ' successful test.
            pnlCloudUsageStats.Enabled = False
            pnlCloudUsageStats.Visible = False
        Else
            'Sadece test başarılı ise i.e. bağlantı başarılı ise stat çekilsin
            If _cloudTestSuccessfull Then
                ' As in the test completion handler, a busy worker is aborted instead of being
                ' started again.
                If bgStatCloud.IsBusy Then
                    bgStatCloud.Abort()
                    bgStatCloud.Dispose()
                Else
                    bgStatCloud.RunWorkerAsync()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' These three handlers keep the error provider in step with edits, so the test button's checks
    ''' match what the user typed.
    ''' </summary>
    Private Sub txtCloudCorporateCode_Validated(sender As Object, e As EventArgs) Handles txtCloudCorporateCode.Validated
        If Not String.IsNullOrEmpty(txtCloudCorporateCode.Text) Then
            errCloud.SetError(txtCloudCorporateCode, String.Empty)
        Else
            errCloud.SetError(txtCloudCorporateCode, "Bulut firma kodunuzu giriniz!")
        End If
    End Sub

    Private Sub txtCloudUserName_Validated(sender As Object, e As EventArgs) Handles txtCloudUserName.Validated
        If Not String.IsNullOrEmpty(txtCloudUserName.Text) Then
            errCloud.SetError(txtCloudUserName, String.Empty)
        Else
            errCloud.SetError(txtCloudUserName, "Bulut kullanıcı adınızı giriniz!")
        End If
    End Sub

    Private Sub txtCloudPadw_Validated(sender As Object, e As EventArgs) Handles txtCloudPadw.Validated
        If Not String.IsNullOrEmpty(txtCloudPadw.Text) Then
            errCloud.SetError(txtCloudPadw, String.Empty)
        Else
            errCloud.SetError(txtCloudPadw, "Bulut şifrenizi giriniz!")
        End If
    End Sub

    ''' <summary>
    ''' Opens the ERP user mapping screen for the logged-in ActiveDirectory user and closes the
    ''' application if the paired ERP user changed.
    ''' </summary>
    Private Sub btnActiveDirectory_UserMapping_Click(sender As Object, e As EventArgs) Handles btnActiveDirectory_UserMapping.Click
        ' The button does nothing unless ActiveDirectory authentication is in use.
        If Not Generics.UseActiveDirectoryAuthentication Then Exit Sub


        Dim currentActiveDirectoryUserID As String

        currentActiveDirectoryUserID = Generics.ActiveDirectoryUserID

        If String.IsNullOrEmpty(currentActiveDirectoryUserID) Then
            LinkMessageBox.Show(Me, "ActiveDirectory kullanıcısı ile uygulamaya giriş yapılmadığından bu işleme devam edilemiyor!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        'Sayfa kapanmadan bubble olayı algılaıp, ilgili bölümlere dağıtmak zorundayız.
        Dim ActiveDirectoryPairedERPUserID As String = Generics.ERPUserID_Paired
        ' The paired ERP user is captured before the mapping screen runs, so a change can be
        ' detected afterwards.
        Dim ActiveDirectoryUserIDLogin As String = Generics.ActiveDirectoryUserID
        Dim LoginFormResult As String = ""

        'Kullanıcı mapping yapılıyor.
        ERPUserMappingScreenResult(ActiveDirectoryUserIDLogin, LoginFormResult, Me)

        ' Any change to the pairing shows a notice, logs it, calls ExitApplication and sets
        ' _isFormClosingOnRuntime, in that order.
        If Not Generics.ERPUserID_Paired.Equals(ActiveDirectoryPairedERPUserID) Then
            LinkMessageBox.Show(Me, "ActiveDirectory kullanıcı ayarları değiştirildi! Uygulama şimdi kapatılacak, lütfen uygulamayı tekrar başlatıp işleme devam ediniz.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Generics.Logger.Debug("ActiveDirectory kullanıcı ayarları değiştirildi! Uygulama kapatılıyor...")
            ExitApplication()
            _isFormClosingOnRuntime = True
            Exit Sub
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Lets the user pick the secondary archive folder. The textbox keeps its text when the dialog
    ''' is cancelled.
    ''' </summary>
    Private Sub txtEBookArchieveSecondaryFolder_EditorButtonClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles txtEBookArchieveSecondaryFolder.EditorButtonClick

        Dim deffolderBrowser As New FolderBrowserDialog()
        If deffolderBrowser.ShowDialog() = DialogResult.OK Then
            Me.txtEBookArchieveSecondaryFolder.Text = deffolderBrowser.SelectedPath
        End If

    End Sub

#Region " Show password integration "

    ''' <summary>
    ''' The border drawn on hover and removed on leave marks the label as clickable.
    ''' </summary>
    Private Sub lblShowPassword_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles lblShowPassword.MouseEnter
        lblShowPassword.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub lblShowPassword_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles lblShowPassword.MouseLeave
        lblShowPassword.BorderStyle = BorderStyle.None
    End Sub

#End Region

End Class
