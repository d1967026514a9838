' Lists the signing devices for a chosen card type in a grid without blocking the form. The user
' picks a card type from a combo filled from the KeyCardType enum, and for the other-smart-card or
' soft PFX types also enters a library name or PFX path. InitializeDevices copies those inputs
' into fields, sets bThreadRunning, starts tmrMain, and launches a worker thread that queries the
' devices, plus a watchdog thread that aborts the worker after 30 seconds. The worker hands back a
' DataTable through _dtDevices and any error through _ex, then clears the flag. The timer, on the
' UI thread, waits for that and then binds and styles the grid.
Imports Link.Genel.Signature.SmartCardManager
Imports System.Threading
Public Class frmTempDevices

#Region "Global Değişkenler Property"

    ''' <summary>
    ''' Worker thread running GetAllDevices; btnRefresh checks IsAlive on it so that two loads never
    ''' overlap.
    ''' </summary>
    Private _trdDevices As Thread
    ''' <summary>
    ''' Watchdog thread that waits on _trdDevices and aborts it if it is still running after 30
    ''' seconds.
    ''' </summary>
    Private _trdCheck As Thread
    Private _selectedCardType As Link.Genel.Signature.KeyOrSmartCardSignManager.KeyCardType
    Private _libraryName As String = String.Empty
    Private _pfxPath As String = String.Empty
    ''' <summary>
    ''' Set to True before the worker starts and to False only after the worker has published
    ''' _dtDevices or _ex; tmrMain_Tick does nothing while it is True.
    ''' </summary>
    Private bThreadRunning As Boolean = False
    ''' <summary>
    ''' Result table handed from the worker to the timer; the worker always assigns a copy, so the
    ''' grid never binds the table being filled.
    ''' </summary>
    Private _dtDevices As DataTable
    ''' <summary>
    ''' Error handed from the worker to the timer; it is always built with the real exception as
    ''' InnerException, which tmrMain_Tick reads.
    ''' </summary>
    Private _ex As Exception

#End Region

#Region "Constructor"
    Public Sub New()
        InitializeComponent()
        ' Lets code on other threads set control properties without an InvalidOperationException.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
    End Sub

#End Region

#Region "OrtakMetodlar"
    Private Sub frmPath_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        ' The combo is filled first so that a card type is selected before the first device load
        ' reads _selectedCardType.
        GetDeviceTypes()
        InitializeDevices()
    End Sub

    Private Sub cboCardType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCardType.SelectedIndexChanged
        Try
            ' DataValue holds the enum member name set in GetDeviceTypes, so Enum.Parse turns it
            ' back into the KeyCardType value.
            _selectedCardType = [Enum].Parse(GetType(Link.Genel.Signature.KeyOrSmartCardSignManager.KeyCardType), CType(cboCardType.SelectedItem, Infragistics.Win.ValueListItem).DataValue)
            ' Only one input box is visible at a time: library name for OtherSmartCard, PFX path
            ' for SoftPFX, neither for the rest. A hidden box is cleared, so InitializeDevices
            ' never captures a stale value for the wrong type.
            If _selectedCardType = Link.Genel.Signature.KeyOrSmartCardSignManager.KeyCardType.OtherSmartCard Then
                Me.lblLibraryName.Visible = True
                Me.txtLibraryName.Visible = True
                Me.toolSeperatorLibraryName.Visible = True
                Me.lblPFXPath.Visible = False
                Me.txtPFXPath.Visible = False
                Me.toolSeperatorPFXPath.Visible = False
                Me.txtPFXPath.Text = String.Empty
            ElseIf _selectedCardType = Link.Genel.Signature.KeyOrSmartCardSignManager.KeyCardType.SoftPFX Then
                Me.lblPFXPath.Visible = True
                Me.txtPFXPath.Visible = True
                Me.toolSeperatorPFXPath.Visible = True
                Me.lblLibraryName.Visible = False
                Me.txtLibraryName.Visible = False
                Me.toolSeperatorLibraryName.Visible = False
                Me.txtLibraryName.Text = String.Empty
            Else
                Me.lblPFXPath.Visible = False
                Me.txtPFXPath.Visible = False
                Me.toolSeperatorPFXPath.Visible = False
                Me.txtPFXPath.Text = String.Empty
                Me.lblLibraryName.Visible = False
                Me.txtLibraryName.Visible = False
                Me.toolSeperatorLibraryName.Visible = False
                Me.txtLibraryName.Text = String.Empty
            End If
        Catch ex As Exception
            ' Assigning Nothing to an enum field gives the enum's zero value.
            _selectedCardType = Nothing
            Me.txtLibraryName.Text = String.Empty
        End Try

    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click

        ' A click is ignored while the previous device query is still alive.
        If Not IsNothing(_trdDevices) Then
            If _trdDevices.IsAlive Then Exit Sub
        End If
        InitializeDevices()

    End Sub

    Private Sub tmrMain_Tick(sender As Object, e As EventArgs) Handles tmrMain.Tick

        ' Polls until the worker clears the flag; the timer stays running until then.
        If bThreadRunning Then
            Exit Sub
        End If

        If Not IsNothing(_ex) Then
            ' Message and tooltip come from the wrapped exception's InnerException, which
            ' GetAllDevices always sets.
            lblMessage.Text = _ex.Message + _ex.InnerException.Message
            lblMessage.ToolTipText = _ex.InnerException.ToString
        End If

        spFlowStatus.Visible = False
        'Grid DataSource  
        grdDevices.DataSource = _dtDevices
        GridLayoutYukle()
        ' Stopping the timer ends the poll; InitializeDevices starts it again for the next load.
        tmrMain.Stop()
    End Sub

#End Region

#Region "Metodlar"
    Private Sub InitializeDevices()
        Try
            lblMessage.Text = String.Empty
            lblMessage.ToolTipText = String.Empty
            ' Text box values are copied into fields here on the UI thread, so the worker reads
            ' plain strings instead of controls.
            _libraryName = txtLibraryName.Text
            _pfxPath = txtPFXPath.Text
            ' The flag is raised before the timer and thread start, so the first tick cannot find
            ' it False before the worker has begun.
            bThreadRunning = True
            tmrMain.Start()
            _trdDevices = New Thread(AddressOf GetAllDevices)
            _trdDevices.Start()
            _trdCheck = New Thread(AddressOf CheckLoadServicesSettingsThread)
            _trdCheck.Start()

        Catch ex As Exception
            lblMessage.Text = "InitializeDevices Exception: " + ex.Message
            lblMessage.ToolTipText = ex.ToString
            ' Only threads found in the Running state are aborted; any error from the abort is
            ' ignored.
            Try
                If Not IsNothing(_trdDevices) Then
                    If _trdDevices.ThreadState = System.Threading.ThreadState.Running Then
                        _trdDevices.Abort()
                        _trdDevices = Nothing
                    End If
                End If
            Catch
            End Try

            Try
                If Not IsNothing(_trdCheck) Then
                    If _trdCheck.ThreadState = System.Threading.ThreadState.Running Then
                        _trdCheck.Abort()
                        _trdCheck = Nothing
                    End If
                End If
            Catch
            End Try

            ' Clearing the flag lets the already started timer stop waiting and bind whatever
            ' _dtDevices currently holds.
            bThreadRunning = False
        End Try
    End Sub

    Private Sub GetDeviceTypes()
        Dim vli As Infragistics.Win.ValueListItem
        cboCardType.SelectedItem = Nothing
        cboCardType.Items.Clear()

        For Each cardType As Link.Genel.Signature.KeyOrSmartCardSignManager.KeyCardType In [Enum].GetValues(GetType(Link.Genel.Signature.KeyOrSmartCardSignManager.KeyCardType))
            ' Each item gets the enum member name as its data value and the value's ToString as
            ' its text; both are the same name, and the selection handler parses the data value
            ' back.
            vli = New Infragistics.Win.ValueListItem(
                [Enum].GetName(GetType(Link.Genel.Signature.KeyOrSmartCardSignManager.KeyCardType), cardType),
                cardType.ToString)
            Me.cboCardType.Items.Add(vli)

        Next

        If cboCardType.Items.Count > 0 Then
            ' Selecting the first item leaves no empty selection when the list has entries; an
            ' empty enum leaves the combo unselected.
            cboCardType.SelectedItem = cboCardType.Items(0)
        End If

    End Sub

    ''' <summary>
    ''' Builds the same table as GetAllDevices but without the Expired column and expiry check, on
    ''' the calling thread, and binds the grid directly.
    ''' </summary>
    Private Sub GetDevicesOld()
        Dim Device As Link.Genel.Signature.SmartCardManager.Device
        Dim iDevices As List(Of Link.Genel.Signature.SmartCardManager.Device)

        Dim dt As New DataTable

        dt.Columns.Add("Name")
        dt.Columns.Add("Certificates")
        dt.Columns.Add("CardType")
        dt.Columns.Add("ValidityPeriod")
        dt.Columns.Add("Messages")

        ' The license is loaded before devices are queried.
        Link.Genel.Signature.SignatureHelper.loadLicense()
        iDevices = Link.Genel.Signature.SmartCardManager.GetAvailableDevices()
        For Each Device In iDevices
            Dim dr As DataRow = dt.NewRow
            dr.Item("Name") = Device.Name

            Dim strCerts As String = String.Empty
            For Each Cert In Device.Certificates
                ' Every certificate is followed by a comma, so two certificates "A" and "B" give
                ' "A,B,".
                strCerts &= Cert & ","
            Next

            Dim strValidityPeriods As String = String.Empty
            For Each ValidityPeriod In Device.ValidityPeriod
                strValidityPeriods &= ValidityPeriod & "," & vbCrLf
            Next

            Dim strMessages As String = String.Empty
            For Each Message In Device.Messages
                strMessages &= Message & "," & vbCrLf
            Next
            dr.Item("Certificates") = strCerts
            dr.Item("CardType") = Device.CardType
            dr.Item("ValidityPeriod") = strValidityPeriods
            dr.Item("Messages") = strMessages
            dt.Rows.Add(dr)
        Next

        spFlowStatus.Visible = False
        grdDevices.DataSource = dt
        GridLayoutYukle()
    End Sub

    Private Sub GetAllDevices()

        ' Local copies of the inputs captured by InitializeDevices; the worker never reads the
        ' text boxes itself.
        Dim strLibraryName As String = _libraryName
        Dim strPFXPath As String = _pfxPath

        Dim sCardType As Link.Genel.Signature.KeyOrSmartCardSignManager.KeyCardType

        If Not IsNothing(_selectedCardType) Then
            sCardType = _selectedCardType
        End If
        If IsNothing(sCardType) Then
            sCardType = Link.Genel.Signature.KeyOrSmartCardSignManager.KeyCardType.SystemGlobal
            strLibraryName = String.Empty
        End If


        Dim Device As Link.Genel.Signature.SmartCardManager.Device
        Dim iDevices As List(Of Link.Genel.Signature.SmartCardManager.Device)

        Dim dtDevices As New DataTable

        dtDevices.Columns.Add("Name")
        dtDevices.Columns.Add("Certificates")
        dtDevices.Columns.Add("CardType")
        dtDevices.Columns.Add("ValidityPeriod")
        dtDevices.Columns.Add("Messages")
        ' Typed Boolean column used by GridLayoutYukle to colour expired rows; it is hidden in the
        ' grid.
        dtDevices.Columns.Add("Expired", Type.GetType("System.Boolean"))

        Link.Genel.Signature.SignatureHelper.loadLicense()
        iDevices = Nothing
        Try
            ' Cleared before each query so that an error from an earlier load is not shown again.
            _ex = Nothing
            ' For the PFX type the PFX file goes in the library argument, as the definitions screen
            ' keeps it in the library-name field.
            iDevices = Link.Genel.Signature.KeyOrSmartCardSignManager.GetAvailableDevices_ForWCFDeviceListing(sCardType, If(sCardType = Link.Genel.Signature.KeyOrSmartCardSignManager.KeyCardType.SoftPFX, strPFXPath, strLibraryName), Link.Common.Data.DBUtilities.Now)
        Catch ex As Exception
            _ex = New Exception("GetAvailableDevices_ForWCFDeviceListing Exception : ", ex)
            ' On failure an empty copy of the table is published and the flag cleared, so the
            ' timer binds an empty grid and shows the error.
            _dtDevices = dtDevices.Copy
            bThreadRunning = False
            Exit Sub
        End Try

        For Each Device In iDevices
            Dim dr As DataRow = dtDevices.NewRow

            dr.Item("Name") = Device.Name

            Dim strCerts As String = String.Empty
            For Each Cert In Device.Certificates
                strCerts &= Cert & ","
            Next

            Dim strValidityPeriods As String = String.Empty
            For Each ValidityPeriod In Device.ValidityPeriod
                ' Each validity period and each message is followed by a comma and a line break.
                strValidityPeriods &= ValidityPeriod & "," & vbCrLf
            Next

            Dim strMessages As String = String.Empty
            For Each Message In Device.Messages
                strMessages &= Message & "," & vbCrLf
            Next

            dr.Item("Certificates") = strCerts
            dr.Item("CardType") = Device.CardType
            dr.Item("ValidityPeriod") = strValidityPeriods


            ' A row counts as expired only when it has a real past expiry date.
            dr.Item("Expired") = False
            If Not IsNothing(Device.ExpirationDate) Then
                ' DateTime.MinValue is always earlier than now, so a device with no date lands
                ' here and only gets the "no value" message. A date such as one year ago gets the
                ' date appended and Expired set True; a future date adds nothing.
                If Device.ExpirationDate < DateTime.Now Then
                    If Device.ExpirationDate = DateTime.MinValue Then
                        strMessages &= "ExpirationDate has no value."
                    Else
                        strMessages &= "ExpirationDate: " & Device.ExpirationDate.ToShortDateString & vbCrLf
                        dr.Item("Expired") = True
                    End If
                End If
            End If

            dr.Item("Messages") = strMessages
            dtDevices.Rows.Add(dr)
        Next

        ' The table is published before the flag is cleared, because the timer reads _dtDevices as
        ' soon as the flag is False.
        _dtDevices = dtDevices.Copy

        bThreadRunning = False
    End Sub

    Private Sub GridLayoutYukle()
        Try
            ' Saved layout is applied first; the settings below then override column moving,
            ' swapping, captions, order and widths.
            LoadGridLayout(Me, grdDevices)

            grdDevices.UseFixedHeaders = False
            grdDevices.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
            grdDevices.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
            grdDevices.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.True

            'GRID SAYFASI BAGLI OLAN SUTUNLAR
            Dim bndGrid As Infragistics.Win.UltraWinGrid.UltraGridBand = grdDevices.DisplayLayout.Bands(0)
            bndGrid.Columns("Name").Header.Caption = "Cihaz"
            bndGrid.Columns("Name").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            bndGrid.Columns("Name").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            bndGrid.Columns("Name").CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
            bndGrid.Columns("Name").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            bndGrid.Columns("Name").CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
            bndGrid.Columns("Name").Header.VisiblePosition = 1
            bndGrid.Columns("Name").Width = 80

            bndGrid.Columns("Certificates").Header.Caption = "VK/TCK Numarası"
            bndGrid.Columns("Certificates").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            bndGrid.Columns("Certificates").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            bndGrid.Columns("Certificates").CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
            bndGrid.Columns("Certificates").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            bndGrid.Columns("Certificates").CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
            bndGrid.Columns("Certificates").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled
            bndGrid.Columns("Certificates").Header.VisiblePosition = 2
            bndGrid.Columns("Certificates").Width = 100

            bndGrid.Columns("CardType").Header.Caption = "Kart Tipi"
            bndGrid.Columns("CardType").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            bndGrid.Columns("CardType").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            bndGrid.Columns("CardType").CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
            bndGrid.Columns("CardType").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            bndGrid.Columns("CardType").CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
            bndGrid.Columns("CardType").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled
            bndGrid.Columns("CardType").Header.VisiblePosition = 3
            bndGrid.Columns("CardType").Width = 50


            bndGrid.Columns("ValidityPeriod").Header.Caption = "Sertifika Geçerlilik Süresi"
            bndGrid.Columns("ValidityPeriod").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            bndGrid.Columns("ValidityPeriod").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            bndGrid.Columns("ValidityPeriod").CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
            bndGrid.Columns("ValidityPeriod").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            bndGrid.Columns("ValidityPeriod").CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
            bndGrid.Columns("ValidityPeriod").Header.VisiblePosition = 4
            bndGrid.Columns("ValidityPeriod").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled
            bndGrid.Columns("ValidityPeriod").Width = 120

            bndGrid.Columns("Messages").Header.Caption = "Mesajlar"
            bndGrid.Columns("Messages").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            bndGrid.Columns("Messages").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            bndGrid.Columns("Messages").CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
            bndGrid.Columns("Messages").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            bndGrid.Columns("Messages").CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
            bndGrid.Columns("Messages").Header.VisiblePosition = 5
            bndGrid.Columns("Messages").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled

            ' The Expired flag stays in the data for the colouring loop below but is not shown.
            bndGrid.Columns("Expired").Hidden = True

            bndGrid = Nothing
            grdDevices.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns

            Dim obj As Object
            Dim bFlag As Boolean
            Dim inx As Integer

            For Each dr As DataRow In _dtDevices.Rows
                obj = dr("Expired")
                If Not IsNothing(obj) Then
                    If Not IsDBNull(obj) Then
                        bFlag = False
                        ' The Boolean column converts to "True" or "False"; a value that fails to
                        ' parse skips the row.
                        If Not Boolean.TryParse(obj.ToString, bFlag) Then Continue For
                        If bFlag Then
                            ' The DataRow's index in _dtDevices is used as the grid row index, so
                            ' this relies on the grid rows being in table order, as they are right
                            ' after binding.
                            inx = _dtDevices.Rows.IndexOf(dr)
                            grdDevices.Rows(inx).Appearance.BackColor = Color.Red
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CheckLoadServicesSettingsThread()
        ' Join returns False when the worker is still running after 30000 ms, 30 seconds; only
        ' then is it aborted, and an error from Abort is ignored.
        If Not _trdDevices.Join(30000) Then
            Try
                _trdDevices.Abort()
            Catch
            End Try
        End If
    End Sub
#End Region

End Class
