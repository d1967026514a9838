' Partial form logic for three settings areas: moving the journal report receipt files to a new
' folder, editing the timestamp server settings, and choosing the signing server and card type.
' LoadTimeStampServerSettings fills the shared _xmlDoc from the signature config file, and
' SaveTimeStampServerSettings writes that same document back, so the load must run before the
' save. Both the timestamp load and save go through GetRemainingTimeStampCredit, whose 0 / -1 /
' credit result decides what is shown and whether saving proceeds. Signing-server addresses live
' in the SIN table under the "EDefterServices" section, read by the Get*Addresses functions and
' rewritten by SaveServicesSettings inside one MasterDal transaction.
Imports System.Security
Imports System.Xml
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Link.Common.Controls
Imports Link.Common.Utils
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports Link.Common.UI
Imports Link.Genel.Signature
Imports Link.Common.Admin
Imports Link.Common.Data
Imports Link.Genel.eDefter.Utils
Imports Link.Common.Res

Partial Public Class frmDefinitions
    Inherits Form

#Region "Sub\Function News Imlpementation"

#Region "Defter_Raporu Dosya Yolunun Degismesinden Dolayi Dosyanin Yerinin Tasinmasi"

    ''' <summary>
    ''' Rebuilds the journal for the period stored in drJournal_Max, loads its trial balance to
    ''' learn the receipt file name, then copies that file and its same-named .zip from the row's
    ''' documentPath folder into strNewPathFullName and updates the cloud copy's path. Any failure,
    ''' including a missing file or a bad column value, is only logged and the method returns
    ''' normally.
    ''' </summary>
    Private Sub MoveDefterRaporBerati(drJournal_Max As DataRow, strNewPathFullName As String, Optional drEntityInfoRow As DataRow = Nothing, Optional activeDal As Common.Data.DAL = Nothing)
        If IsNothing(drJournal_Max) Then
            Exit Sub
        End If

        ' With neither an entity row nor a DAL supplied there is nothing to work from, so the move
        ' is skipped silently.
        If IsNothing(drEntityInfoRow) AndAlso IsNothing(activeDal) Then
            Exit Sub
        End If

        Try

            ' Without an entity row, the first row of entityInformation is used; GetEntityInfo
            ' throws if that table is empty, which lands in the logging Catch.
            If IsNothing(drEntityInfoRow) Then
                drEntityInfoRow = GetEntityInfo()
            End If

            Dim newDefter = DefterFactory.CreateJournalObject()

            ' The new journal takes the licence manager and PIN callback from the form's current
            ' JournalObject, so it loads under the same licence and card session.
            newDefter.LicenceManager = JournalObject.LicenceManager
            newDefter.SmartCardPinProc = JournalObject.SmartCardPinProc

            ' A failed entity load ends the move, and the error is logged below.
            Try
                newDefter.Entity_Information.Load(drEntityInfoRow)
            Catch
                Throw
            End Try

            ' Period bounds are stored as numbers; they go through ToString and CLng, so a null or
            ' non-numeric value throws and the move is logged as failed.
            newDefter.Document_Info.PeriodCoveredStart = New Defter.glDate(CLng(drJournal_Max("periodCoveredStart").ToString()))
            newDefter.Document_Info.PeriodCoveredEnd = New Defter.glDate(CLng(drJournal_Max("periodCoveredEnd").ToString()))
            ' Keeps everything after the first seven characters of uniqueID; a value shorter than
            ' seven characters throws ArgumentOutOfRangeException.
            newDefter.Document_Info.UniqueID = drJournal_Max("uniqueID").ToString().Substring(7)
            newDefter.Document_Info.DocumentId = drJournal_Max("documentId").ToString()
            newDefter.Document_Info.CreatedVia = DirectCast(drJournal_Max("createdVia"), Defter.DefterCreatedVia)
            newDefter.Load(False)

            'gecici caozum
            newDefter.Entity_Information.LastJournalPeriodStart = newDefter.Document_Info.PeriodCoveredStart
            ' The entity's last-period fields are set to this journal's period so the trial
            ' balance below loads for the same period rather than the entity's stored one.
            newDefter.Entity_Information.LastJournalPeriodEnd = newDefter.Document_Info.PeriodCoveredEnd


            Dim berat As TrialBalance = TrialBalance.CreateTrialBalanceObject()
            berat.LicenceManager = newDefter.LicenceManager
            berat.SmartCardPinProc = newDefter.SmartCardPinProc
            berat.Load_TrialBalance(newDefter.Entity_Information, newDefter.Document_Info)

            Dim strSourcePath As String = drJournal_Max("documentPath").ToString()

            ' Only the file name part of BeratName is kept, so the source is always looked up
            ' inside documentPath and the copy lands directly in the new folder.
            Dim soureFullName As String = System.IO.Path.Combine(strSourcePath, System.IO.Path.GetFileName(berat.BeratName))
            Dim soureZipFullName As String = System.IO.Path.Combine(strSourcePath, System.IO.Path.GetFileNameWithoutExtension(berat.BeratName) + ".zip")

            Dim destFullName As String = System.IO.Path.Combine(strNewPathFullName, System.IO.Path.GetFileName(berat.BeratName))
            SecureCopy(soureFullName, destFullName)
            ' The zip path keeps the base name and only swaps the extension, e.g. a receipt named
            ' R.xml gives R.zip in both the source and the destination folder.
            SecureCopy(soureZipFullName, System.IO.Path.ChangeExtension(destFullName, ".zip"))

            'Cloud'daki dosya yollarını değiştirmek için eklendi...
            newDefter.MoveDefterRaporBeratiOnCloud(soureZipFullName, System.IO.Path.ChangeExtension(destFullName, ".zip"), True)

        Catch ex As Exception
            Try
                ' Logging is wrapped in its own Try so that a logger failure cannot escape the
                ' method.
                Generics.Logger.Error("MoveDefterRaporBerati Fail" + vbCrLf + ex.ToString)
            Catch
            End Try
        End Try

    End Sub

#End Region

#Region "Genel Fonksiyon"
    ''' <summary>
    ''' Returns the first entityInformation row and ignores any others; throws when the table has no
    ''' rows.
    ''' </summary>
    Private Function GetEntityInfo() As DataRow

        Dim dtEntInfo As DataTable = Generics.MuhasebeDal_Helper.ExecuteDataTable("SELECT * FROM entityInformation", "entityInformation")
        If (dtEntInfo.Rows.Count > 0) Then
            Return dtEntInfo.Rows(0)
        Else
            Throw New Exception("İşletme bilgileri oluşturulmamış!")
        End If

    End Function

#End Region

#Region "Timestamp Server Ayarları"

    ''' <summary>
    ''' Fills the server, user and password boxes from the namespaced signature config, then shows
    ''' the remaining credit. Any failure outside the password block is shown to the user instead of
    ''' being thrown.
    ''' </summary>
    Private Sub LoadTimeStampServerSettings()
        Try
            Dim MyNamespaceManager = New XmlNamespaceManager(_xmlDoc.NameTable)
            _xmlDoc.Load(Generics.ConfigPath + SignatureHelper.CONFIG_FILE)
            ' Every XPath below uses the "ns" prefix, so it must be bound to this namespace URI
            ' before the first SelectSingleNode call.
            MyNamespaceManager.AddNamespace("ns", "http://uekae.tubitak.gov.tr/xml/signature#")

            txtServer.Text = _xmlDoc.SelectSingleNode("/ns:xml-signature-config/ns:timestamp-server/ns:host", MyNamespaceManager).InnerText
            txtUID.Text = _xmlDoc.SelectSingleNode("/ns:xml-signature-config/ns:timestamp-server/ns:userid", MyNamespaceManager).InnerText
            Dim Node As XmlNode
            Dim spwd As SecureString
            Try
                Node = _xmlDoc.SelectSingleNode("/ns:xml-signature-config/ns:timestamp-server/ns:password", MyNamespaceManager)
                Dim strPwd = Node.InnerText
                Dim tmpPwd As SecureString = GetSecureString(strPwd)
                Node.InnerText = strPwd
                spwd = tmpPwd
                ' A stored password longer than 20 characters is taken to be in encrypted form and
                ' is decrypted; shorter values are shown as they are.
                If GetNSecureString(spwd).Length > 20 Then
                    strPwd = DencryptText(GetNSecureString(spwd)).ToString()
                    spwd = GetSecureString(strPwd)
                End If
                txtPwd.Text = IIf(String.IsNullOrEmpty(GetNSecureString(spwd)), "", GetNSecureString(spwd)).ToString()
                UnSetSecureString(spwd)
            Catch
                ' If reading or decrypting the password fails, the raw text of the password node
                ' is shown instead.
                txtPwd.Text = _xmlDoc.SelectSingleNode("/ns:xml-signature-config/ns:timestamp-server/ns:password", MyNamespaceManager).InnerText
            End Try

            ' Querying credit here uses the values just loaded into the boxes; empty fields give 0
            ' without contacting the server.
            txtTimestampCredit.Text = GetRemainingTimeStampCredit().ToString()
        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the three text boxes back into the already-loaded _xmlDoc and saves it to the config
    ''' path, but only when the credit check does not return -1. A 0 from empty fields still lets
    ''' the save proceed.
    ''' </summary>
    Private Sub SaveTimeStampServerSettings()
        Try
            Dim creditState As Long = GetRemainingTimeStampCredit()
            If creditState < 0 Then
                Exit Sub
            End If

            Dim MyNamespaceManager = New XmlNamespaceManager(_xmlDoc.NameTable)
            MyNamespaceManager.AddNamespace("ns", "http://uekae.tubitak.gov.tr/xml/signature#")

            _xmlDoc.SelectSingleNode("/ns:xml-signature-config/ns:timestamp-server/ns:host", MyNamespaceManager).InnerText = txtServer.Text
            _xmlDoc.SelectSingleNode("/ns:xml-signature-config/ns:timestamp-server/ns:userid", MyNamespaceManager).InnerText = txtUID.Text
            _xmlDoc.SelectSingleNode("/ns:xml-signature-config/ns:timestamp-server/ns:password", MyNamespaceManager).InnerText = txtPwd.Text
            _xmlDoc.Save(Generics.ConfigPath & SignatureHelper.CONFIG_FILE)

        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs before KeyPress for the same key and leaves its verdict in _nonNumberEntered for
    ''' txtUID_KeyPress to act on.
    ''' </summary>
    Private Sub txtUID_KeyDown(sender As Object, e As KeyEventArgs) Handles txtUID.KeyDown
        Dim caret As String = txtUID.Text
        _nonNumberEntered = False
        ' Accepts only top-row digits, keypad digits and Backspace; any other key marks the input
        ' as non-numeric.
        If (e.KeyCode < Keys.D0 OrElse e.KeyCode > Keys.D9) Then
            If e.KeyCode < Keys.NumPad0 OrElse e.KeyCode > Keys.NumPad9 Then
                If e.KeyCode <> Keys.Back Then
                    _nonNumberEntered = True
                End If
            End If
        End If
        ' Shift plus a digit key produces a symbol, so any shifted key except Backspace is also
        ' rejected.
        If Control.ModifierKeys = Keys.Shift AndAlso e.KeyCode <> Keys.Back Then
            _nonNumberEntered = True
        End If
    End Sub

    Private Sub txtUID_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtUID.KeyPress
        If _nonNumberEntered Then
            ' Stop the character from being entered into the control since it is non-numeric.
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A failed query returns -1; the box shows "0" for it rather than a negative credit.
    ''' </summary>
    Private Sub btnRefreshCredit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshCredit.Click
        Dim credit As Long = GetRemainingTimeStampCredit()
        If credit < 0 Then
            txtTimestampCredit.Text = "0"
        Else
            txtTimestampCredit.Text = credit.ToString()
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 without calling the server when any of server, user or password is empty, -1 after
    ''' showing the error when the call fails, otherwise the credit the signer reports.
    ''' </summary>
    Private Function GetRemainingTimeStampCredit() As Long
        Dim credit As Long = 0
        If String.IsNullOrEmpty(txtServer.Text) OrElse String.IsNullOrEmpty(txtUID.Text) OrElse String.IsNullOrEmpty(txtPwd.Text) Then
            ' When any field is missing, the user and password boxes are both cleared, so a partly
            ' filled set is wiped, not kept.
            txtUID.Text = ""
            txtPwd.Text = ""
            Return credit
        End If

        Me.Cursor = Cursors.WaitCursor

        Try
            ' The user id must be numeric because it is passed to the signer as an Integer via
            ' CInt.
            If Not IsNumeric(txtUID.Text) Then Throw New Exception("Zaman Damgası Kullanıcı bilgisi nümerik olmalıdır!")
            credit = JournalObject.XadesSigner.GetRemainingTimeStampCredit(txtServer.Text, CInt(txtUID.Text), txtPwd.Text)
        Catch ex As Exception
            credit = -1
            LinkMessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' The cursor is reset after the Try, so the wait cursor is cleared on both success and
        ' failure.
        Me.Cursor = Cursors.Default
        Return credit
    End Function

#End Region

#Region "Servisler Ayarları"

    Private Sub optSignServer_CheckedChanged(sender As Object, e As EventArgs) Handles optSignServer.CheckedChanged
        grpSignServerAddress.Enabled = optSignServer.Checked
    End Sub

    ''' <summary>
    ''' Replaces all "EDefterServices" rows in SIN and, when the second sign-server option is on,
    ''' stores its address and pushes PIN, proxy and timestamp settings to that server. The table
    ''' changes commit together or roll back together; on success the form closes with OK.
    ''' </summary>
    Private Sub SaveServicesSettings()
        Try
            Generics.MasterDal_Helper.BeginTransaction()

            'Eski web servisler siliniyor.
            JournalObject.UseSignServer = optSignServer2.Checked
            Generics.MasterDal_Helper.Parameters("SSection") = "EDefterServices"
            ' All rows of the section are deleted first, so turning the sign server off leaves the
            ' section empty after commit.
            Generics.MasterDal_Helper.ExecuteNonQuery("DELETE FROM SIN WHERE SSection=@SSection")

            ' The address row is written only if the PIN was accepted by SavePIN2Services; a False
            ' result leaves the section empty.
            If JournalObject.UseSignServer AndAlso SavePIN2Services(txtSignServer2.Text, txtSignServerPin2.Text) Then
                Dim iQry As String = Generics.GetInsertQueryForSIN()
                Generics.MasterDal_Helper.Parameters("SSection") = "EDefterServices"
                ' The sign-server address is stored with SEntry "1", which GetSignServerAddresses
                ' selects with its greater-than-'0' filter.
                Generics.MasterDal_Helper.Parameters("SEntry") = "1"
                Generics.MasterDal_Helper.Parameters("SValue") = txtSignServer2.Text
                Generics.MasterDal_Helper.ExecuteNonQuery(iQry)

                'Eski sunucu olan imza sunucusuna ilgili web servisleri için optimum süre verilmektedir.
                'Bu tarihten sonra imza anlık onaylanabilmelidir.
                Try
                    ' The proxy and timestamp pushes each wait 250 ms first, and a failure in
                    ' either is ignored so it cannot roll back the saved address.
                    System.Threading.Thread.Sleep(250)
                    SaveProxy2Services(txtSignServer2.Text, txtProxyAddress.Text, txtProxyPort.Text, txtProxyUser.Text, txtProxyPass.Text)
                Catch
                End Try

                Try
                    System.Threading.Thread.Sleep(250)
                    ' A non-empty timestamp password is sent encrypted; an empty one is sent as it
                    ' is.
                    SaveTimeStamp2Services(txtSignServer2.Text, txtServer.Text, txtUID.Text, IIf(String.IsNullOrEmpty(txtPwd.Text), txtPwd.Text, EncryptText(txtPwd.Text).ToString()).ToString())
                Catch

                End Try

            End If

            Generics.MasterDal_Helper.Commit()


            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception

            Generics.MasterDal_Helper.Rollback()

            LinkMessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the controls that are no longer used, then restores the sign-server option and its
    ''' first stored address from JournalObject and the SIN table.
    ''' </summary>
    Private Sub LoadServicesSettings()

        Dim aDataRows() As DataRow = GetSignServerAddresses()

        'EKS-361 Sonrası Bu İşlemlere Gerek Kalmamıştır---------
        chkEDefterProcessOnService.Visible = False
        optApproveComplete.Visible = False
        optApprovePartial.Visible = False
        grpApprovePartial.Visible = False
        tbDefs.Tabs("Services").Visible = False
        chkTruncateJournalEntries.Visible = False
        chkTruncateMHI.Visible = False
        ' The two remaining checkboxes take the places of the hidden ones so no gaps are left in
        ' the layout.
        chkResetGridLayout.Location = chkTruncateJournalEntries.Location
        chkClearWorkFlowStatus.Location = chkTruncateMHI.Location
        '-----------------------------------------------------------

#Region "IMZA Sunucu Modifikasyonu"

        optSignServer2.Checked = JournalObject.UseSignServer

        grpSignServerAddress2.Enabled = optSignServer2.Checked
        If aDataRows.Length > 0 Then
            ' Only the first matching row is shown; further addresses in the section are not
            ' displayed.
            txtSignServer2.Text = aDataRows(0)("SValue").ToString()
        End If

#End Region

    End Sub

    ''' <summary>
    ''' Returns the section rows whose SEntry is greater than '0' (for example the "1" row
    ''' SaveServicesSettings writes); GetEBookServerAddresses returns the '0' rows from the same
    ''' query.
    ''' </summary>
    Private Function GetSignServerAddresses() As DataRow()
        Generics.MasterDal_Helper.Parameters("SSection") = "EDefterServices"
        Dim dt As DataTable = Generics.MasterDal_Helper.ExecuteDataTable("SELECT SEntry, SValue FROM SIN WHERE SSection=@SSection", "")
        Return dt.Select("SEntry>'0'")
    End Function

    Private Function GetEBookServerAddresses() As DataRow()
        Generics.MasterDal_Helper.Parameters("SSection") = "EDefterServices"
        Dim dt As DataTable = Generics.MasterDal_Helper.ExecuteDataTable("SELECT SEntry, SValue FROM SIN WHERE SSection=@SSection", "")
        Return dt.Select("SEntry='0'")
    End Function

    Private Sub toolAddService_Click(sender As Object, e As EventArgs) Handles toolAddService.Click
        AddSignServer()
    End Sub

    Private Sub toolRemoveService_Click(sender As Object, e As EventArgs) Handles toolRemoveService.Click
        RemoveSignServer()
    End Sub

    Private Sub AddSignServer(Optional FormLoading As Boolean = False)
        ' Adds a row at the end and numbers it with the new row count, e.g. with two rows present
        ' the new row gets SiraNo 3, then puts the cursor in its address cell.
        grdWebServices.DisplayLayout.Bands(0).AddNew()
        grdWebServices.Rows(grdWebServices.Rows.Count - 1).Cells("SiraNo").Value = grdWebServices.Rows.Count
        grdWebServices.Rows(grdWebServices.Rows.Count - 1).Cells("WebService").Activate()
    End Sub

    Private Sub RemoveSignServer()
        If grdWebServices.Rows.Count > 0 Then
            ' Always removes the last row, not the selected one, and Delete(False) skips the
            ' confirmation prompt.
            grdWebServices.Rows(grdWebServices.Rows.Count - 1).Delete(False)
        End If
    End Sub

    ''' <summary>
    ''' Applies the saved grid layout, locks column moving, swapping and grouping, then appends the
    ''' SiraNo, WebService and PIN columns after any columns already present and styles them.
    ''' </summary>
    Private Sub GridLayoutYukle()

        LoadGridLayout(Me, grdWebServices)

        grdWebServices.UseFixedHeaders = False

        grdWebServices.DisplayLayout.Override.AllowColMoving = AllowColMoving.NotAllowed
        grdWebServices.DisplayLayout.Override.AllowColSwapping = AllowColSwapping.NotAllowed
        grdWebServices.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False

        grdWebServices.DisplayLayout.Bands(0).Columns.Insert(grdWebServices.DisplayLayout.Bands(0).Columns.Count, "SiraNo")
        grdWebServices.DisplayLayout.Bands(0).Columns.Insert(grdWebServices.DisplayLayout.Bands(0).Columns.Count, "WebService")
        grdWebServices.DisplayLayout.Bands(0).Columns.Insert(grdWebServices.DisplayLayout.Bands(0).Columns.Count, "PIN")

        With grdWebServices.DisplayLayout.Bands(0)
            .Columns("SiraNo").Header.Caption = "Sıra No"
            .Columns("SiraNo").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("SiraNo").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            .Columns("SiraNo").Width = 15
            .Columns("SiraNo").CellActivation = Activation.AllowEdit
            .Columns("SiraNo").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("SiraNo").CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
            .Columns("SiraNo").MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludePromptChars
            .Columns("SiraNo").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled

            .Columns("WebService").Header.Caption = "WebService Adresi"
            .Columns("WebService").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("WebService").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            .Columns("WebService").CellActivation = Activation.AllowEdit
            .Columns("WebService").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            .Columns("WebService").CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
            .Columns("WebService").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled

            .Columns("PIN").Header.Caption = "Pin"
            .Columns("PIN").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("PIN").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            .Columns("PIN").Width = 35
            .Columns("PIN").CellActivation = Activation.AllowEdit
            .Columns("PIN").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("PIN").CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
            ' PIN cells are edited through the txtPin editor control.
            .Columns("PIN").EditorComponent = txtPin
            .Columns("PIN").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled
        End With

        grdWebServices.DisplayLayout.AutoFitStyle = AutoFitStyle.ResizeAllColumns

    End Sub

    ''' <summary>
    ''' Treats the address as valid if a GET request to it returns without an exception, using the
    ''' configured proxy when one is on. On any failure it sets Message to a user-facing text and
    ''' returns False.
    ''' </summary>
    Private Function VerifySignServerSettings(ByVal AddressToVerify As String, ByRef Message As String) As Boolean
        Try
            Using wClient As New System.Net.WebClient()
                If ProxyElement.ProxyItem.UseProxy Then
                    wClient.Proxy = ProxyElement.GetWebProxy("", 80, "", "", "")
                End If
                wClient.DownloadString(AddressToVerify)
            End Using
            Return True
        Catch
            Message = "'" + AddressToVerify + "' Servisinin Bulunduğu Adreste Sorun Var. Adresi Kontrol Ediniz."
            Return False
        End Try
    End Function

#End Region

#Region "Kart Kütüphane Bilgisini Gönder"

    Private Sub cboCardType_ValueChanged(sender As Object, e As EventArgs) Handles cboCardType.ValueChanged
        Dim cardType As KeyOrSmartCardSignManager.KeyCardType = cboCardType.Value

        ' Only the two PFX card types need the extra name field; every other type hides it.
        If cardType = KeyOrSmartCardSignManager.KeyCardType.PFX OrElse cardType = KeyOrSmartCardSignManager.KeyCardType.MaliMuhurPFX Then
            ShowLibraryName(cardType)
        Else
            HideLibraryName()
        End If

    End Sub

    Private Sub ShowLibraryName(cardType As KeyOrSmartCardSignManager.KeyCardType)

        txtLibName.Visible = True
        lblLibName.Visible = True
        lblHint.Visible = True

        ' For the seal PFX type the field becomes a file picker with an F9 button; for the plain
        ' PFX type it asks for the card driver name and carries no button.
        If cardType = KeyOrSmartCardSignManager.KeyCardType.MaliMuhurPFX Then
            lblLibName.Text = "PFX Dosya*"
            lblHint.Text = "* Mali mühür sertifikasının yüklü olduğu PFX uzantılı dosyayı seçiniz."

            Dim eyebtnPfx As New EditorButton("F9")

            ' Create a new Appearance object
            Dim appearance1 As New Appearance()
            ' Set the Image Appearance.Property
            Dim resources1 As New System.ComponentModel.
                ComponentResourceManager(GetType(frmDefinitions))
            appearance1.Image = resources1.GetObject("Appearance1.Image")
            appearance1.ImageHAlign = HAlign.Center
            appearance1.ImageVAlign = VAlign.Middle
            eyebtnPfx.Appearance = appearance1
            eyebtnPfx.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
            eyebtnPfx.Key = "F9"
            ' Image buttons should be fixed in size.
            eyebtnPfx.Width = 14
            ' Add button to editor
            txtLibName.ButtonsRight.Clear()
            txtLibName.ButtonsRight.Add(eyebtnPfx)

            ' Note: Be sure to add the EditorButtonClick event handler.
            RemoveHandler txtLibName.EditorButtonClick, AddressOf txtLibName_EditorButtonClick
            AddHandler txtLibName.EditorButtonClick, AddressOf txtLibName_EditorButtonClick

        Else
            lblLibName.Text = "Kart Sürücüsünün Adı*"
            lblHint.Text = "* Akıllı Kart sürücüsü, Windows klasörü altındaki System32(64 bit sistemlerde SysWOW64) klasörü içerisinde olmalıdır. Sürücü dosya adı, dosya uzantısı olmadan girilmelidir."

            txtLibName.ButtonsRight.Clear()

        End If

    End Sub

    ''' <summary>
    ''' Hides the name box, its label and hint but keeps the text, so switching back to a PFX type
    ''' shows the earlier value again.
    ''' </summary>
    Private Sub HideLibraryName()

        txtLibName.Visible = False
        lblLibName.Visible = False
        lblHint.Visible = False

    End Sub

#End Region

#End Region

End Class
