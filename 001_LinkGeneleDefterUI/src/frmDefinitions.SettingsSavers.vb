' Moves the definitions form's settings between its controls and their stores: the SIN table
' through the data helpers, shared Generics properties, the signature config XML held in _xmlDoc,
' and the remote sign and e-Defter services. Each remote saver runs the same chain: check the
' address, initialize the sign service, initialize the device, then push one setting. Each step
' runs only if the one before it succeeded, and any messages gathered along the way are shown once
' at the end. SaveProxyServerSettings writes into the document that LoadProxyServerSettings read,
' so the load must come first. CheckRestart compares the chosen card type with the one in effect
' and shuts the application down when they differ.
Imports System.IO
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Xml
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Imports System.ServiceModel

Imports Link.Genel.eDefter.Utils
Imports Link.Genel.eDefter.Utils.Enums
Imports Link.Genel.Signature
Imports Link.Common.Controls
Imports Link.Common.Data
Imports Link.Common.Utils

Partial Public Class frmDefinitions
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "Save All Settings"

    ''' <summary>
    ''' Replaces the CardType section of SIN with a single row. That row's entry is the selected
    ''' card type value and its value is the library name. The delete and the insert share one
    ''' transaction, so a failure in either rolls back and leaves the old rows in place.
    ''' </summary>
    Private Sub SaveCardType()
        Dim strSQL As String
        Dim strBackupPath As String = String.Empty

        Try
            Generics.MasterDal_Helper.BeginTransaction()

            Generics.MasterDal_Helper.Parameters("SSection") = "CardType"
            Generics.MasterDal_Helper.ExecuteNonQuery("DELETE FROM SIN WHERE SSection=@SSection")
            strSQL = Generics.GetInsertQueryForSIN()
            Generics.MasterDal_Helper.Parameters("SSection") = "CardType"
            ' If no card type is selected, SelectedItem is Nothing and this line throws. The Catch
            ' then rolls back the delete and reports the error.
            Generics.MasterDal_Helper.Parameters("SEntry") = cboCardType.SelectedItem.DataValue.ToString()
            Generics.MasterDal_Helper.Parameters("SValue") = txtLibName.Text
            Generics.MasterDal_Helper.ExecuteNonQuery(strSQL)
            ' Commit is reached only after both statements succeed. Any exception before it goes
            ' to the rollback instead.
            Generics.MasterDal_Helper.Commit()
        Catch ex As Exception
            'RollBack
            Generics.MasterDal_Helper.Rollback()
            LinkMessageBox.Show(Me, "Akıllı Kart seçenekleri kaydedilirken hata oluştu. Hata: " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub



#End Region

#Region "LoadCardTypeSettings"

    ''' <summary>
    ''' LoadCardType runs first, because FindCardTypeItem searches whatever items cboCardType holds
    ''' at that moment. If no item matches the current card type, the selection becomes Nothing.
    ''' </summary>
    Private Sub LoadCardTypeSettings()
        Try
            LoadCardType()
            cboCardType.SelectedItem = FindCardTypeItem(SignatureHelper.CardType)
            txtLibName.Text = SignatureHelper.CardLibrary
        Catch ex As Exception
            LinkMessageBox.Show(Me, "Akıllı Kart seçenekleri yüklenirken hata oluştu. Hata: " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Scans the combo items in order and returns the first one whose DataValue, converted to
    ''' Integer, equals the enum's integer value. If nothing matches, it returns Nothing. For
    ''' example, with item values 1 and 3 and a card type whose value is 3, the second item is
    ''' returned. A DataValue that CInt cannot convert throws, and the exception reaches
    ''' LoadCardTypeSettings.
    ''' </summary>
    Private Function FindCardTypeItem(ByVal cardType As Signature.KeyOrSmartCardSignManager.KeyCardType) As Infragistics.Win.ValueListItem
        Dim ultraCmbEditorItem As Infragistics.Win.ValueListItem
        Dim ultraCmbEditorItemEnumerator As Infragistics.Win.ValueListItemEnumerator = cboCardType.Items.GetEnumerator

        While ultraCmbEditorItemEnumerator.MoveNext
            ultraCmbEditorItem = ultraCmbEditorItemEnumerator.Current
            If CInt(ultraCmbEditorItem.DataValue) = CInt(cardType) Then
                Return ultraCmbEditorItem
            End If
        End While
        Return Nothing
    End Function
#End Region

#Region "[encapsulated] Savers-Loaders for 'HttpURL, TimeStampURL'"

#Region "PIN2"

    ''' <summary>
    ''' The result lives in the function-name variable, so each step overwrites it and the last
    ''' value assigned is what gets returned. An empty address returns False with no message. A
    ''' failed address check shows its error and returns at once. Failures in later steps are
    ''' collected into strError and shown as a single warning.
    ''' </summary>
    Private Function SavePIN2Services(ByVal signServerAddress As String, ByVal pin As String) As Boolean
        Dim strError As String = ""
        SavePIN2Services = True

        If String.IsNullOrEmpty(signServerAddress) Then
            Return False
        End If

        'Adres Doğrulama
        SavePIN2Services = VerifySignServerSettings(signServerAddress, strError)
        If Not SavePIN2Services Then
            LinkMessageBox.Show(Me, strError, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        'SignService Initialize
        If SavePIN2Services Then
            ' Each later step is gated on this result. A connection failure here skips device
            ' setup, PIN verification and the PIN save.
            SavePIN2Services = SignService.Initialize(signServerAddress)
            If Not SavePIN2Services Then
                strError = "'" & signServerAddress & "' için imza sunucusuna bağlanılamadı!"
            End If
        End If

        If SavePIN2Services Then
            SavePIN2Services = SignService.InitializeDevice ' Makro ile Profile dosyaları dağıtılmadığından burada Initialize ediliyor
            If Not SavePIN2Services Then
                strError &= "'" & signServerAddress & "' için cihaz başlatılamadı!"
            End If
        End If

        'PIN Doğrulama boş değilse işleme devam ediliyor
        If SavePIN2Services AndAlso Not String.IsNullOrEmpty(pin) Then
            ' An empty pin skips both the verify step and the save step. In that case the result
            ' is just whether the service and device initialized. The PIN is checked against the
            ' entity's XbrlIdentifier.
            SavePIN2Services = SignService.VerifyPIN(Generics.JournalObject.Entity_Information.XbrlIdentifier, pin, strError)
            If Not SavePIN2Services Then
                ' The service's own message stays on a second line, under a header naming the
                ' server address.
                strError = "'" & signServerAddress & "' için PIN doğrulanamadı!" & vbCrLf & strError
            End If
        End If

        'PIN Kaydetme boş değilse işleme devam ediliyor
        If SavePIN2Services AndAlso Not String.IsNullOrEmpty(pin) Then
            ' The PIN is sent only after it verified, and in the form returned by EncryptText
            ' rather than as typed. It is keyed by the same XbrlIdentifier used in the verify
            ' step.
            SavePIN2Services = SignService.SavePIN2Service(Generics.JournalObject.Entity_Information.XbrlIdentifier, Link.Common.Security.Cryptography.Tools.EncryptText(pin).ToString(), strError)
            If Not SavePIN2Services Then
                strError = "'" & signServerAddress & "' için PIN kaydedilemedi!" & vbCrLf & strError
            End If
        End If

        'Herhangi bir hata oluşmuşsa bildir
        If Not String.IsNullOrEmpty(strError) Then
            LinkMessageBox.Show(Me, strError, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Function

#End Region

#Region "Proxy"

    ''' <summary>
    ''' Uses the same check, initialize and device chain as SavePIN2Services. Here the final save
    ''' always runs once the chain succeeds, and the four proxy values are passed exactly as given,
    ''' even when empty.
    ''' </summary>
    Private Function SaveProxy2Services(ByVal signServerAddress As String, ByVal proxyAddress As String, ByVal proxyPort As String, ByVal proxyUser As String, ByVal proxyPass As String) As Boolean
        Dim strError As String = ""
        SaveProxy2Services = True

        If String.IsNullOrEmpty(signServerAddress) Then
            Return False
        End If

        'Adres Doğrulama
        SaveProxy2Services = VerifySignServerSettings(signServerAddress, strError)
        If Not SaveProxy2Services Then
            LinkMessageBox.Show(Me, strError, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        'SignService Initialize
        If SaveProxy2Services Then
            SaveProxy2Services = SignService.Initialize(signServerAddress)
            If Not SaveProxy2Services Then
                strError = "'" & signServerAddress & "' için imza sunucusuna bağlanılamadı!"
            End If
        End If

        If SaveProxy2Services Then
            SaveProxy2Services = SignService.InitializeDevice ' Makro ile Profile dosyaları dağıtılmadığından burada Initialize ediliyor
            If Not SaveProxy2Services Then
                strError &= "'" & signServerAddress & "' için cihaz başlatılamadı!"
            End If
        End If

        'Proxy bilgileri kaydediliyor
        If SaveProxy2Services Then
            ' On failure, the service's message is kept beneath a header naming the sign server
            ' address.
            SaveProxy2Services = SignService.SaveProxy2Service(proxyAddress, proxyPort, proxyUser, proxyPass, strError)
            If Not SaveProxy2Services Then
                strError = "'" & signServerAddress & "' için Proxy bilgileri kaydedilemedi!" & vbCrLf & strError
            End If
        End If

        'Herhangi bir hata oluşmuşsa bildir
        If Not String.IsNullOrEmpty(strError) Then
            LinkMessageBox.Show(Me, strError, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Function


    ''' <summary>
    ''' Sends proxy settings to the e-Defter service instead of the sign server, so no address check
    ''' or initialization is done here. The function returns False with an error box if the service
    ''' cannot be reached. It returns the service's answer otherwise, and a warning appears whenever
    ''' strError was filled.
    ''' </summary>
    Private Function SaveProxy2EBookService(ByVal proxyAddress As String, ByVal proxyPort As String, ByVal proxyUser As String, ByVal proxyPad As String) As Boolean
        Dim strError As String = ""
        SaveProxy2EBookService = True

        'e-Defter Service Connection Check
        Try
            ' Reading EDefterService is wrapped in Try, so an exception raised while obtaining it
            ' counts the same as the service being Nothing.
            If IsNothing(EDefterService) Then
                SaveProxy2EBookService = False
                strError = String.Format("Proxy kaydı için e-Defter Servisi'ne bağlanılamadı!")
            Else
                SaveProxy2EBookService = True
            End If
        Catch ex As Exception
            SaveProxy2EBookService = False
            strError = String.Format("Proxy kaydı için e-Defter Servisi'ne bağlanılamadı! Hata: {0}", ex.Message)
        End Try

        If Not SaveProxy2EBookService Then
            LinkMessageBox.Show(Me, strError, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        'Proxy bilgileri kaydediliyor
        If SaveProxy2EBookService Then
            Try
                ' An exception becomes a False result with its message. The header below is then
                ' prepended. For example, an exception with message "timeout" produces two lines:
                ' the "could not be saved" header, then the "error while saving ... Hata: timeout"
                ' line.
                SaveProxy2EBookService = EDefterService.SaveProxy2Service(proxyAddress, proxyPort, proxyUser, proxyPad)
            Catch ex As Exception
                SaveProxy2EBookService = False
                strError = "e-Defter Servisi'ne Proxy bilgileri kaydedilirken hata oluştu! Hata: " & ex.Message
            End Try


            If Not SaveProxy2EBookService Then
                strError = "e-Defter Servisi'ne Proxy bilgileri kaydedilemedi!" & vbCrLf & strError
            End If
        End If

        'Herhangi bir hata oluşmuşsa bildir
        If Not String.IsNullOrEmpty(strError) Then
            LinkMessageBox.Show(Me, strError, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Function

#End Region

#Region "TimeStamp"

    ''' <summary>
    ''' Follows the same chain as SaveProxy2Services. The final step passes the timestamp address,
    ''' user and password to the sign service.
    ''' </summary>
    Private Function SaveTimeStamp2Services(ByVal signServerAddress As String, ByVal timeStampAddress As String, ByVal timeStampUser As String, ByVal timeStampPass As String) As Boolean
        Dim strError As String = ""
        SaveTimeStamp2Services = True

        If String.IsNullOrEmpty(signServerAddress) Then
            Return False
        End If

        'Adres Doğrulama
        SaveTimeStamp2Services = VerifySignServerSettings(signServerAddress, strError)
        If Not SaveTimeStamp2Services Then
            LinkMessageBox.Show(Me, strError, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        'SignService Initialize
        If SaveTimeStamp2Services Then
            SaveTimeStamp2Services = SignService.Initialize(signServerAddress)
            If Not SaveTimeStamp2Services Then
                strError = "'" & signServerAddress & "' için imza sunucusuna bağlanılamadı!"
            End If
        End If

        If SaveTimeStamp2Services Then
            SaveTimeStamp2Services = SignService.InitializeDevice ' Makro ile Profile dosyaları dağıtılmadığından burada Initialize ediliyor
            If Not SaveTimeStamp2Services Then
                strError &= "'" & signServerAddress & "' için cihaz başlatılamadı!"
            End If
        End If

        'Zaman Damgası bilgileri kaydediliyor
        If SaveTimeStamp2Services Then
            SaveTimeStamp2Services = SignService.SaveTimeStamp2Service(timeStampAddress, timeStampUser, timeStampPass, strError)
            If Not SaveTimeStamp2Services Then
                strError = "'" & signServerAddress & "' için Proxy bilgileri kaydedilemedi!" & vbCrLf & strError
            End If
        End If

        'Herhangi bir hata oluşmuşsa bildir
        If Not String.IsNullOrEmpty(strError) Then
            LinkMessageBox.Show(Me, strError, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Function

    ''' <summary>
    ''' Mirrors SaveProxy2EBookService but sends timestamp settings. The service being Nothing, or
    ''' throwing while being read, stops the save with an error box. A failed or throwing save gives
    ''' a two-line warning and returns False.
    ''' </summary>
    Private Function SaveTimeStamp2EBookService(ByVal timeStampAddress As String, ByVal timeStampUser As String, ByVal timeStampPass As String) As Boolean
        Dim strError As String = ""
        SaveTimeStamp2EBookService = True

        'e-Defter Service Connection Check
        Try
            If IsNothing(EDefterService) Then
                SaveTimeStamp2EBookService = False
                strError = String.Format("Zaman Damgası kaydı için e-Defter Servisi'ne bağlanılamadı!")
            Else
                SaveTimeStamp2EBookService = True
            End If
        Catch ex As Exception
            SaveTimeStamp2EBookService = False
            strError = "Zaman Damgası kaydı için e-Defter Servisi'ne bağlanılamadı! Hata: " & ex.Message
        End Try

        If Not SaveTimeStamp2EBookService Then
            LinkMessageBox.Show(Me, strError, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        'Zaman Damgası bilgileri kaydediliyor
        If SaveTimeStamp2EBookService Then
            Try
                SaveTimeStamp2EBookService = EDefterService.SaveTimeStamp2Service(timeStampAddress, timeStampUser, timeStampPass)
            Catch ex As Exception
                SaveTimeStamp2EBookService = False
                strError = "e-Defter Servisi'ne Zaman Damgası kaydedilirken hata oluştu! Hata: " & ex.Message
            End Try

            If Not SaveTimeStamp2EBookService Then
                strError = "e-Defter Servisi'ne Zaman Damgası kaydedilemedi!" & vbCrLf & strError
            End If
        End If

        'Herhangi bir hata oluşmuşsa bildir
        If Not String.IsNullOrEmpty(strError) Then
            LinkMessageBox.Show(Me, strError, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Function

#End Region

    Private Sub optSignServer2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSignServer2.CheckedChanged
        ' The second sign server address can be edited only while its option is checked.
        grpSignServerAddress2.Enabled = optSignServer2.Checked
    End Sub

#End Region

#Region "Advanced Settings"

    ''' <summary>
    ''' The three flags are written straight to Generics. The grid reset and the workflow clear run
    ''' only when their boxes are ticked, and each asks the user to confirm before doing anything.
    ''' ResetGridLayout does not catch errors while loading files, so such an exception reaches this
    ''' method's caller.
    ''' </summary>
    Private Sub SaveAdvancedSettings()
        Generics.EDefterTruncateJournalEntriesSetting = chkTruncateJournalEntries.Checked
        Generics.EDefterTruncateMHISetting = chkTruncateMHI.Checked
        Generics.EDefterEraseFilesAfterArchiveSetting = chkEraseFilesAfterArchive.Checked
        If chkResetGridLayout.Checked = True Then Call ResetGridLayout()
        If chkClearWorkFlowStatus.Checked = True Then Call ClearWorkFlowStatus()
    End Sub

    Private Sub LoadAdvancedSettings()
        chkTruncateJournalEntries.Checked = Generics.EDefterTruncateJournalEntriesSetting
        chkTruncateMHI.Checked = Generics.EDefterTruncateMHISetting
        chkEraseFilesAfterArchive.Checked = Generics.EDefterEraseFilesAfterArchiveSetting
        chkUseActiveDirectoryAuthentication.Checked = Generics.UseActiveDirectoryAuthentication
        ' The Active Directory checkbox and the user-mapping button are visible only when Active
        ' Directory authentication is already on.
        chkUseActiveDirectoryAuthentication.Visible = Generics.UseActiveDirectoryAuthentication
        btnActiveDirectory_UserMapping.Visible = Generics.UseActiveDirectoryAuthentication
    End Sub

#End Region

#Region "Proxy Server Settings"

    ''' <summary>
    ''' Reloads _xmlDoc from the config path on each call, then reads the four proxy values from the
    ''' http element using the "ns" prefix. If any of the four elements is missing, SelectSingleNode
    ''' returns Nothing, and reading InnerText throws. The error box then shows that exception, and
    ''' text boxes already filled keep their new values.
    ''' </summary>
    Private Sub LoadProxyServerSettings()
        Try
            Dim xMan As XmlNamespaceManager = New XmlNamespaceManager(_xmlDoc.NameTable)
            _xmlDoc.Load(Generics.ConfigPath + SignatureHelper.CONFIG_FILE)
            xMan.AddNamespace("ns", "http://uekae.tubitak.gov.tr/xml/signature#")

            txtProxyAddress.Text = _xmlDoc.SelectSingleNode("/ns:xml-signature-config/ns:http/ns:proxy-host", xMan).InnerText
            txtProxyPort.Text = _xmlDoc.SelectSingleNode("/ns:xml-signature-config/ns:http/ns:proxy-port", xMan).InnerText
            txtProxyUser.Text = _xmlDoc.SelectSingleNode("/ns:xml-signature-config/ns:http/ns:proxy-username", xMan).InnerText
            txtProxyPass.Text = _xmlDoc.SelectSingleNode("/ns:xml-signature-config/ns:http/ns:proxy-password", xMan).InnerText
        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


    ''' <summary>
    ''' Writes into the document kept from LoadProxyServerSettings rather than loading it again. If
    ''' a node is missing, the exception comes before the file Save, so the file on disk and the
    ''' proxy cache stay unchanged.
    ''' </summary>
    Private Sub SaveProxyServerSettings()
        Try
            Dim xMan As XmlNamespaceManager = New XmlNamespaceManager(_xmlDoc.NameTable)
            xMan.AddNamespace("ns", "http://uekae.tubitak.gov.tr/xml/signature#")

            _xmlDoc.SelectSingleNode("/ns:xml-signature-config/ns:http/ns:proxy-host", xMan).InnerText = txtProxyAddress.Text
            _xmlDoc.SelectSingleNode("/ns:xml-signature-config/ns:http/ns:proxy-port", xMan).InnerText = txtProxyPort.Text
            _xmlDoc.SelectSingleNode("/ns:xml-signature-config/ns:http/ns:proxy-username", xMan).InnerText = txtProxyUser.Text
            _xmlDoc.SelectSingleNode("/ns:xml-signature-config/ns:http/ns:proxy-password", xMan).InnerText = txtProxyPass.Text
            ' Saves to the same path that LoadProxyServerSettings reads from. The cache reset just
            ' below runs only after the save succeeded.
            _xmlDoc.Save(Generics.ConfigPath + SignatureHelper.CONFIG_FILE)

            'Invalidate cached proxy information
            ProxyElement.ProxyItem = Nothing
        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "e-Defter Definitions"

    ''' <summary>
    ''' Runs three independent stages in order. The first is the record cap, whose exception escapes
    ''' to the caller. The second sets the service flag, saves stored procedures and sets
    ''' DialogResult. The third saves the partial-approval settings. A failure in the second stage
    ''' shows a message but does not stop the third.
    ''' </summary>
    Private Sub SaveEDefterSettings()
        Dim strError As String = String.Empty
        Dim intMaxKayitSayisi As Integer


        'Max. Kayıt Sayısı
        If IsNumeric(txtMaxDefterKayitSayisi.Value) Then
            intMaxKayitSayisi = CType(txtMaxDefterKayitSayisi.Value, Integer)
            ' The limit is inclusive, as ValidateEntry's. The throw is outside every Try here, so
            ' it reaches the caller and nothing below runs, DialogResult included.
            If intMaxKayitSayisi <= 120000L Then
                Generics.MaxDefterKayitSayisi = CType(txtMaxDefterKayitSayisi.Value, Integer)
            Else
                Throw New Exception(String.Concat("Deftere Alınabilecek Maksimum Kayıt Sayısı değeri üst limit olan [", CLng(120000).ToString(), "]'i geçmemelidir!"))
            End If
        End If

        'OK
        Try
            Generics.EDefterProcessOnServiceSetting = chkEDefterProcessOnService.Checked

            ' The stored procedures are saved only when the e-Defter application type is SP.
            If Generics.EBookApplication = EBookApplicationType.SP Then
                Dim errorMessage As String = ""
                Generics.SaveEDefterStoredProcedures(errorMessage)
            End If

            ' OK is set only when the flag and the stored-procedure step both finished without an
            ' exception.
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Try
            Generics.ApprovePartial = optApprovePartial.Checked
            If optApprovePartial.Checked Then
                ' MaxRecordCountPerRequest is written only while partial approval is chosen.
                ' Otherwise it keeps whatever value it had. A value that cannot be converted to
                ' Integer throws here, and the error is shown in a message box.
                Generics.MaxRecordCountPerRequest = CType(txtApprovePartial.Value, Integer)
            End If
        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub LoadEDefterSettings()
        chkEDefterProcessOnService.Checked = Generics.EDefterProcessOnServiceSetting
        txtMaxDefterKayitSayisi.Value = Generics.MaxDefterKayitSayisi
        optApprovePartial.Checked = Generics.ApprovePartial

        If optApprovePartial.Checked Then
            ' The per-request count is loaded into the box only when partial approval is on, which
            ' matches the condition SaveEDefterSettings uses when saving it.
            txtApprovePartial.Value = Generics.MaxRecordCountPerRequest
        End If

    End Sub

    Private Sub chkEDefterProcessOnService_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEDefterProcessOnService.CheckedChanged
        ' The guard skips the lookup while the tab control has no tabs. Otherwise the Services tab
        ' is shown only when processing on the service is checked.
        If tbDefs.Tabs.Count > 0 Then
            tbDefs.Tabs("Services").Visible = chkEDefterProcessOnService.Checked
        End If
    End Sub

    Private Sub optApprovePartial_CheckedChanged(sender As Object, e As EventArgs) Handles optApprovePartial.CheckedChanged
        ' The partial-approval count box is editable only while that option is selected.
        grpApprovePartial.Enabled = optApprovePartial.Checked
    End Sub

#End Region


#Region "General Methods"
    ''' <summary>
    ''' A different card type means a restart is needed. With the same type, and only for generic
    ''' PKCS11 or software keystore, a library name that differs ignoring case is written into
    ''' SignatureHelper.CardLibrary. For example, "a.dll" against "A.DLL" counts as equal and
    ''' changes nothing. Only a card type change leads to closing the application below.
    ''' </summary>
    Private Sub CheckRestart()
        Dim blnMustRestart As Boolean = False

        If SignatureHelper.CardType <> CType(cboCardType.SelectedItem.DataValue, Signature.KeyOrSmartCardSignManager.KeyCardType) Then
            blnMustRestart = True
        ElseIf SignatureHelper.CardType = Signature.KeyOrSmartCardSignManager.KeyCardType.SMARTCARD_GENERIC_PKCS11 OrElse SignatureHelper.CardType = Signature.KeyOrSmartCardSignManager.KeyCardType.SOFTWARE_KEYSTORE Then
            If String.Compare(SignatureHelper.CardLibrary, txtLibName.Text, True) <> 0 Then
                SignatureHelper.CardLibrary = txtLibName.Text : blnMustRestart = True
            End If
        End If

        If SignatureHelper.CardType <> CType(cboCardType.SelectedItem.DataValue, Signature.KeyOrSmartCardSignManager.KeyCardType) Then
            ' The user is told first, then the change is logged, then the application exits. The
            ' flag is set afterwards, and the method returns at once.
            LinkMessageBox.Show(Me, "Kart tipi değiştirildi! Uygulama şimdi kapatılacak, lütfen uygulamayı tekrar başlatıp işleme devam ediniz.", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            Generics.Logger.Debug("Kart tipi değiştirildi! Uygulama kapatılıyor...")
            ExitApplication()
            _isFormClosingOnRuntime = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Logs the product out of the licence manager and releases the client before asking the
    ''' application to exit. It then sets _isFormClosingOnRuntime, which CheckRestart also sets
    ''' after calling this method.
    ''' </summary>
    Private Sub ExitApplication()
        DirectCast(Generics.JournalObject, Defter).LicenceManager.LogoutProduct()
        DirectCast(Generics.JournalObject, Defter).LicenceManager.ClientRelease()
        Windows.Forms.Application.Exit()
        _isFormClosingOnRuntime = True
    End Sub

#Region "Reset Grid Layouts"

''' <summary>
''' After the user confirms, scans only the top level of the application directory for .xml files,
''' skipping DefaultGridLayout by a case-insensitive name match. A file is deleted only if it holds
''' a SOAP envelope whose body contains an UltraGridDisplayLayout element in the grid namespace, and
''' any other XML file is left alone. Files that cannot be deleted are gathered and listed at the
''' end.
''' </summary>
Private Sub ResetGridLayout()
        Dim doc As New XmlDocument
        Dim xMana As XmlNamespaceManager
        Dim nodeGrid As XmlNode
        Dim arrErrorList As New ArrayList

        If LinkMessageBox.Show(Me, "Bu işlem sonrasında liste ekranlarındaki liste ayarlarınız ilk kurulumdaki şekline dönecektir. Devam etmek istiyor musunuz?", "Fabrika Ayarları", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
        Dim prmFiles As String() = IO.Directory.GetFiles(My.Application.Info.DirectoryPath, "*.xml")
        For Each strFile As String In prmFiles
            If String.Compare(Path.GetFileNameWithoutExtension(strFile), "DefaultGridLayout", True) <> 0 Then
                ' Files are loaded through XEEInjectionPrevention instead of XmlDocument.Load. A
                ' file that fails to load is not caught here, so the loop stops at that file.
                doc = Generics.XEEInjectionPrevention(strFile, False)
                xMana = New XmlNamespaceManager(doc.NameTable)

                xMana.AddNamespace("a1", "http://schemas.microsoft.com/clr/nsassem/Infragistics.Win.UltraWinGrid/Infragistics4.Win.UltraWinGrid.v13.2")
                xMana.AddNamespace("SOAP-ENV", "http://schemas.xmlsoap.org/soap/envelope/")
                ' The path starts from the document node, so the Envelope must be the root element
                ' for a file to match.
                nodeGrid = doc.SelectSingleNode("SOAP-ENV:Envelope/SOAP-ENV:Body/a1:UltraGridDisplayLayout", xMana)
                If nodeGrid IsNot Nothing Then
                    Try
                        IO.File.Delete(strFile)
                    Catch
                        arrErrorList.Add(strFile)
                    End Try
                End If
            End If
        Next
        ' Failed paths are shown one per line, followed by a note asking the user to delete those
        ' files by hand.
        If arrErrorList.Count > 0 Then
            Dim strErrorList As String = String.Empty
            For Each strError As String In arrErrorList
                strErrorList &= strError + vbNewLine
            Next
            LinkMessageBox.Show(strErrorList & "Dosyaları silinemedi. Dosyaların ilgili oldukları ekranda fabrika ayarlarına dönülebilmesi için dosyaları elle silmeniz gerekecektir!", Me.Text, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

    End Sub

#End Region

#Region "Clear Work Flow Status"

    ''' <summary>
    ''' Requires two confirmations, and "No" to either one stops without any change. It deletes only
    ''' the LastActivityStep and LastActivityPeriod entries of the EDefterWorkFlow section, which
    ''' the second prompt describes as covering every branch. It uses MuhasebeDal with no
    ''' transaction, and an error is only shown as a warning.
    ''' </summary>
    Private Sub ClearWorkFlowStatus()
        If LinkMessageBox.Show(Me, "e-Defter Oluşturma Paneli'ne ait durum temizleme işlemi yapmak istediğinize emin misiniz? (Ne yaptığınızdan emin değilseniz Hayır'ı seçiniz.)", "Durum Temizleme", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
        If LinkMessageBox.Show(Me, "Şubeli çalışıyorsanız bütün şubelere ait panel durum bilgisi silinecektir. Devam edilsin mi?", "Durum Temizleme", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Exit Sub
        Dim strSQL As String = "DELETE FROM SIN WHERE SSection='EDefterWorkFlow' AND (SEntry='LastActivityStep' OR SEntry='LastActivityPeriod')"
        Try
            Generics.MuhasebeDal.ExecuteNonQuery(strSQL)
        Catch ex As Exception
            LinkMessageBox.Show(Me, "Durum Temizleme işlemi sırasında hata oluştu. ClearWorkFlowStatus():" & ex.Message, "Durum Temizleme Hatası!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

#End Region

#End Region

End Class
