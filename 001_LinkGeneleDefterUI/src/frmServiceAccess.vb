' Shows a dialog listing the service addresses a client must be able to reach, and tests them on a
' background worker while a modal waiting form is open. FillGrid_ServiceAddresses rebuilds
' ServiceAccess.ServiceAddresses through ReInitialize_ServiceAddresses, using the settings table
' and, when cloud use is on, the cloud address list, and binds the result to the grid. A test
' collects the grid's ID values and hands them to bgTest, and Check_ServiceStatus draws each
' ServiceStatus reported back into its row. Clicking a row's connection button runs the same check
' directly and shows a message. A timer polls the waiting form's cancel flag and aborts the worker
' thread through AbortableBackgroundWorker, and the show-IP checkbox filters IP-type addresses out
' of both the grid and the test.
Imports System.ComponentModel
Imports System.Threading
Imports Link.Common.Controls
Imports Link.Genel.eDefter.Utils

Public Class frmServiceAccess
#Region "Trick to add a ThreadAbortException Handler to a BackgroundWorker"
    ''' <summary>
    ''' Captures the thread that runs DoWork so that Abort can call Thread.Abort on it. The catch
    ''' turns the abort into a cancelled completion, so RunWorkerCompleted sees e.Cancelled rather
    ''' than an error.
    ''' </summary>
    Public Class AbortableBackgroundWorker
        Inherits BackgroundWorker

        ''' <summary>
        ''' Set on each OnDoWork call and cleared only by Abort; Nothing means no work has started
        ''' since the last abort.
        ''' </summary>
        Private workerThread As Thread

        ''' <summary>
        ''' Runs on the worker's pool thread, so the thread stored here is the one executing the
        ''' DoWork handlers raised by MyBase.OnDoWork.
        ''' </summary>
        Protected Overrides Sub OnDoWork(ByVal e As System.ComponentModel.DoWorkEventArgs)
            workerThread = Thread.CurrentThread
            Try
                MyBase.OnDoWork(e)
            Catch ex As ThreadAbortException
                e.Cancel = True 'We must set Cancel property to true! 
                Thread.ResetAbort() 'Prevents ThreadAbortException propagation 
            End Try
        End Sub

        Public Sub Abort()
            ' Calling Abort before any DoWork has run, or twice in a row, does nothing.
            If IsNothing(workerThread) Then Exit Sub

            workerThread.Abort()

            workerThread = Nothing
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' Becomes True in the Shown event. Until then, FillGrid_ServiceAddresses loads the saved grid
    ''' layout and changes to chkShowIPAddresses do not refill the grid.
    ''' </summary>
    Private _formShown As Boolean = False
    ''' <summary>
    ''' Read only by toolOk_Click; while it is True, the OK button does not close the form.
    ''' </summary>
    Private _isFormClosingOnRuntime As Boolean = False
    ''' <summary>
    ''' The current waiting dialog. ShowWaitingForm sets it, CloseWaitingForm clears it, and the
    ''' cancellation timer polls its CancelProcess flag.
    ''' </summary>
    Private _waitingForm As frmWaitingWithButton
    ''' <summary>
    ''' A copy of the checkbox taken on the UI thread before the worker starts, so DoWork filters
    ''' with the value from the moment the test began and never reads the control from the
    ''' background thread.
    ''' </summary>
    Private _testShowIPAddresses As Boolean = False

    Private Sub frmServiceAccess_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Warns, in Turkish, that besides the listed domain addresses, the IP addresses must also
        ' be defined and reachable in the client's security settings. It appears before the grid
        ' is first filled.
        LinkMessageBox.Show(Me, "Mevcut istemci için güvenlik tanımlamalarınızı yaparken, aşağıda listelenen domain adreslerin yanısıra IP adreslerinin de ayrıca tanımlanmış/erişilebilir olduğundan emin olunuz!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' Runs before Shown, so this first fill also loads the saved grid layout.
        FillGrid_ServiceAddresses()
    End Sub

    Private Sub frmServiceAccess_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        _formShown = True
    End Sub

    Private Sub toolOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolOk.Click
        ' OK is ignored while a test is running.
        If bgTest.IsBusy Then Exit Sub
        If _isFormClosingOnRuntime Then Exit Sub

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub toolTest_Click(sender As System.Object, e As System.EventArgs) Handles toolTest.Click
        If bgTest.IsBusy Then Exit Sub

        ' Refilling first rebuilds ServiceAccess.ServiceAddresses, so the test runs on fresh
        ' ServiceStatus objects and the grid shows no results from an earlier run.
        FillGrid_ServiceAddresses()
        ' The timer polls the waiting form's cancel flag while the modal dialog blocks this
        ' handler.
        tmrCancellation.Start()
        ' IDs come from the bound rows, so only the addresses the grid currently shows, after the
        ' IP filter, are tested. The values are strings because the DataTable columns are untyped.
        Dim rowIds As New List(Of Object)
        For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In grdServiceAddresses.Rows
            rowIds.Add(row.Cells("ID").Value)
        Next
        _testShowIPAddresses = chkShowIPAddresses.Checked
        ' The worker is started before the waiting form because ShowWaitingForm blocks in
        ' ShowDialog until CloseWaitingForm runs from RunWorkerCompleted.
        bgTest.RunWorkerAsync(rowIds)
        ShowWaitingForm("Servis erişim testleri yapılıyor, lütfen bekleyiniz...")
    End Sub

    ''' <summary>
    ''' Does nothing until the waiting form exists and its CancelProcess flag is set.
    ''' </summary>
    Private Sub tmrUIBehaviour_Tick(sender As System.Object, e As System.EventArgs) Handles tmrCancellation.Tick
        If IsNothing(_waitingForm) Then Exit Sub
        If Not _waitingForm.CancelProcess Then Exit Sub

        If bgTest.IsBusy Then
            ' Abort raises ThreadAbortException in the worker thread. AbortableBackgroundWorker
            ' catches it and sets Cancel, so completion reports a cancelled run and closes the
            ' waiting form.
            bgTest.Abort()
            bgTest.Dispose()
        End If

        ' The timer stops only after a cancel request. After a normal finish it keeps ticking, and
        ' each tick returns at the first check because CloseWaitingForm has cleared _waitingForm.
        tmrCancellation.Stop()
    End Sub

    Private Sub grdServiceAddresses_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles grdServiceAddresses.MouseDown
        ' Hit-tests the current mouse position to find the grid cell under the pointer.
        Dim uiElement As Infragistics.Win.UIElement = grdServiceAddresses.DisplayLayout.UIElement.ElementFromPoint(grdServiceAddresses.PointToClient(Control.MousePosition))
        If uiElement Is Nothing Then Exit Sub

        Dim uiCell As Infragistics.Win.UltraWinGrid.CellUIElement = CType(uiElement.GetAncestor(GetType(Infragistics.Win.UltraWinGrid.CellUIElement)), Infragistics.Win.UltraWinGrid.CellUIElement)
        If uiCell Is Nothing Then Exit Sub

        Dim ultraCell As Infragistics.Win.UltraWinGrid.UltraGridCell = CType(uiCell.GetContext(GetType(Infragistics.Win.UltraWinGrid.UltraGridCell)), Infragistics.Win.UltraWinGrid.UltraGridCell)
        If ultraCell Is Nothing Then Exit Sub
        If Not IsNothing(ultraCell.Tag) Then Exit Sub
        ' Only a press on a Connected_Alias button cell with no Tag goes on to a connection check.
        If ultraCell.Column.Key <> "Connected_Alias" Then Exit Sub

        If IsNothing(grdServiceAddresses.Rows(ultraCell.Row.Index).Cells) Then Exit Sub
        If Not IsNumeric(uiCell.Row.Cells("ID").Value) Then Exit Sub

        ' The ID is parsed from the cell text; zero or negative IDs are ignored.
        Dim serviceAddressId As Integer = CInt(uiCell.Row.Cells("ID").Value)
        If serviceAddressId <= 0 Then Exit Sub

        ' Looks the status up by its ID value, unlike DoWork, which indexes the list by ID minus
        ' one. FirstOrDefault gives Nothing when no entry matches, and Check_ServiceStatus then
        ' returns at once.
        Dim serviceStatus As ServiceStatus = ServiceAccess.ServiceAddresses.Where(Function(sa) sa.ID = serviceAddressId).FirstOrDefault

        ' False means the row is refreshed at once with row.Update and the result is shown in a
        ' message box.
        Check_ServiceStatus(serviceStatus, False)
    End Sub

    ''' <summary>
    ''' Shows a row's Exception text in a message box, but only when every needed cell holds a value
    ''' and the double-click lands on the Exception cell itself.
    ''' </summary>
    Private Sub grdServiceAddresses_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles grdServiceAddresses.DoubleClickRow
        If IsNothing(e) Then Exit Sub
        If IsNothing(e.Row) Then Exit Sub
        If IsNothing(e.Row.Cells) Then Exit Sub

        If e.Row.Cells.Exists("ID") Then
            If IsNothing(e.Row.Cells("ID")) Then Exit Sub
        Else
            Exit Sub
        End If

        If e.Row.Cells.Exists("Connected") Then
            If IsNothing(e.Row.Cells("Connected")) Then Exit Sub
        Else
            Exit Sub
        End If

        If e.Row.Cells.Exists("Exception") Then
            If IsNothing(e.Row.Cells("Exception")) Then Exit Sub
        Else
            Exit Sub
        End If

        Dim oIsConnected As Object = e.Row.Cells("Connected").Value
        If IsNothing(oIsConnected) Then Exit Sub
        If IsDBNull(oIsConnected) Then Exit Sub

        Dim oException As Object = e.Row.Cells("Exception").Value
        If IsNothing(oException) Then Exit Sub
        If IsDBNull(oException) Then Exit Sub

        Dim sException As String = oException.ToString
        ' An empty message, which FillGrid_ServiceAddresses stores for entries with no exception,
        ' shows nothing.
        If String.IsNullOrEmpty(sException) Then Exit Sub

        Dim uiElement As Infragistics.Win.UIElement = grdServiceAddresses.DisplayLayout.UIElement.ElementFromPoint(grdServiceAddresses.PointToClient(Control.MousePosition))
        If uiElement Is Nothing Then Exit Sub

        Dim uiCell As Infragistics.Win.UltraWinGrid.CellUIElement = CType(uiElement.GetAncestor(GetType(Infragistics.Win.UltraWinGrid.CellUIElement)), Infragistics.Win.UltraWinGrid.CellUIElement)
        If uiCell Is Nothing Then Exit Sub

        Dim ultraCell As Infragistics.Win.UltraWinGrid.UltraGridCell = CType(uiCell.GetContext(GetType(Infragistics.Win.UltraWinGrid.UltraGridCell)), Infragistics.Win.UltraWinGrid.UltraGridCell)
        If ultraCell Is Nothing Then Exit Sub
        If Not IsNothing(ultraCell.Tag) Then Exit Sub
        ' The earlier checks use e.Row, while this one hit-tests the pointer again, so a
        ' double-click anywhere else in the row does nothing.
        If ultraCell.Column.Key <> "Exception" Then Exit Sub

        LinkMessageBox.Show(Me, sException, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and touches no controls; results travel back only through
    ''' ReportProgress.
    ''' </summary>
    Private Sub bgTest_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgTest.DoWork
        Dim rowIds As List(Of Object) = CType(e.Argument, List(Of Object))
        Dim showIPAddresses As Boolean = _testShowIPAddresses
        For i As Integer = 0 To rowIds.Count - 1
            If IsNothing(rowIds(i)) Then Continue For
            If IsDBNull(rowIds(i)) Then Continue For

            Dim serviceAddressId As Integer = 0
            ' IDs arrive as strings from the untyped grid column, so they are parsed; unparsable
            ' or zero IDs are skipped.
            If Not Integer.TryParse(rowIds(i).ToString, serviceAddressId) Then Continue For
            If serviceAddressId = 0 Then Continue For

            ' Relies on each entry's ID being its one-based position in
            ' ServiceAccess.ServiceAddresses, so ID 3 reads index 2. An ID past the end of the
            ' list throws, and the run completes with e.Error set.
            Dim serviceStatus As ServiceStatus = ServiceAccess.ServiceAddresses(serviceAddressId - 1)
            If IsNothing(serviceStatus) Then Continue For

            ' Repeats the grid's IP filter using the snapshot taken in toolTest_Click, so IP
            ' entries are skipped even if their IDs were passed.
            If Not showIPAddresses Then
                If serviceStatus.Address_Type = ServiceStatus.AddressType.IPAddress Then Continue For
            End If

            ' Connected is read here on the worker thread, so whatever its getter does happens off
            ' the UI thread before the status is reported.
            Dim connectionStatus As Boolean = serviceStatus.Connected

            ' The progress value is the loop index, not a percentage; ProgressChanged uses only
            ' the UserState.
            bgTest.ReportProgress(i, serviceStatus)

            ' Spaces the reports 250 ms apart, so eight reported addresses take at least two
            ' seconds. Skipped entries do not wait.
            Thread.Sleep(250)
        Next
    End Sub

    ''' <summary>
    ''' Raised on the UI thread, so the grid can be updated here.
    ''' </summary>
    Private Sub bgTest_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgTest.ProgressChanged
        If IsNothing(e) Then Exit Sub
        If IsNothing(e.UserState) Then Exit Sub
        ' The type match is exact, so an instance of a ServiceStatus subclass would be ignored.
        If e.UserState.GetType IsNot GetType(ServiceStatus) Then Exit Sub

        Dim serviceStatus As ServiceStatus = CType(e.UserState, ServiceStatus)

        ' True means the row shows the InitialConnection result and no message box appears for
        ' each address.
        Check_ServiceStatus(serviceStatus, True)
    End Sub

    Private Sub bgTest_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgTest.RunWorkerCompleted
        ' Closing the waiting form ends its ShowDialog call in ShowWaitingForm, which then
        ' disposes it.
        CloseWaitingForm()

        ' Cancelled is True after an abort from the timer, because the worker's catch sets
        ' e.Cancel. Any other exception from DoWork arrives in e.Error.
        If e.Cancelled Then
            LinkMessageBox.Show(Me, "Servis Erişim testi durduruldu!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        ElseIf Not IsNothing(e.Error) Then
            LinkMessageBox.Show(Me, e.Error.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            LinkMessageBox.Show(Me, "Servis Erişim testi tamamlandı.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub chkShowIPAddresses_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkShowIPAddresses.CheckedChanged
        ' Ignores changes made before Shown; the Load handler does the first fill.
        If Not _formShown Then Exit Sub

        FillGrid_ServiceAddresses()
    End Sub

#Region "Grid Procedures"
    ''' <summary>
    ''' Each call rebuilds the address list and rebinds the grid to a new DataTable, so any results
    ''' drawn by earlier checks are lost.
    ''' </summary>
    Private Sub FillGrid_ServiceAddresses()
        ' The saved layout is loaded only by the fill made before Shown.
        If Not _formShown Then LoadGridLayout(Me, grdServiceAddresses)

        ' Unbinding first lets the grid drop the old table before the new one is attached.
        grdServiceAddresses.DataSource = Nothing
        grdServiceAddresses.UpdateData()

        ' The columns are added without a type, so each holds strings; this is why ID later needs
        ' IsNumeric or TryParse.
        Dim serviceAddressesTable As New DataTable
        serviceAddressesTable.Columns.Add("ID")
        serviceAddressesTable.Columns.Add("RowCount")
        serviceAddressesTable.Columns.Add("Address")
        serviceAddressesTable.Columns.Add("Port")
        serviceAddressesTable.Columns.Add("Address_Section")
        serviceAddressesTable.Columns.Add("Address_Section_Alias")
        serviceAddressesTable.Columns.Add("Address_Type")
        serviceAddressesTable.Columns.Add("Address_Type_Alias")
        serviceAddressesTable.Columns.Add("Connected")
        serviceAddressesTable.Columns.Add("Connected_Alias")
        serviceAddressesTable.Columns.Add("Exception")

        ReInitialize_ServiceAddresses()

        Dim rowCountTotal As Integer = 0
        ' Exit Sub inside the lambda only leaves the call for that element, so it acts as a skip.
        ServiceAccess.ServiceAddresses.ForEach(Sub(sa)
                                                   If Not chkShowIPAddresses.Checked Then
                                                       If sa.Address_Type = ServiceStatus.AddressType.IPAddress Then Exit Sub
                                                   End If

                                                   rowCountTotal += 1

                                                   Dim newRow As DataRow = serviceAddressesTable.NewRow

                                                   newRow("ID") = sa.ID
                                                   ' RowCount numbers only the shown rows, while ID
                                                   ' keeps the entry's own value. With entries domain,
                                                   ' IP and domain and IPs hidden, RowCount is 1 and 2,
                                                   ' but the IDs stay those of the first and third
                                                   ' entries.
                                                   newRow("RowCount") = rowCountTotal
                                                   newRow("Address") = sa.Address
                                                   newRow("Port") = sa.Port
                                                   newRow("Address_Section") = sa.Address_Section
                                                   newRow("Address_Section_Alias") = ServiceStatus.GetEnumDescriptionAttribute(sa.Address_Section, 0).Description
                                                   newRow("Address_Type") = sa.Address_Type
                                                   newRow("Address_Type_Alias") = ServiceStatus.GetEnumDescriptionAttribute(sa.Address_Type, 0).Description
                                                   ' Every row starts unconnected. The Connected_Alias
                                                   ' button cell is left empty and gets its image only
                                                   ' from Check_ServiceStatus.
                                                   newRow("Connected") = False
                                                   If IsNothing(sa.Exception) Then
                                                       newRow("Exception") = String.Empty
                                                   Else
                                                       newRow("Exception") = CType(sa.Exception, Exception).Message
                                                   End If

                                                   serviceAddressesTable.Rows.Add(newRow)
                                               End Sub)

        grdServiceAddresses.DataSource = serviceAddressesTable

        With grdServiceAddresses.DisplayLayout
            .Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
            .Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
            .Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.[False]
            .Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
            .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]

            .Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
            .Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect

            .Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
            .Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.[True]
            .AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns

            With .Bands(0)
                .Columns("Connected").Hidden = True
                .Columns("ID").Hidden = True

                .Columns("RowCount").Width = 35
                .Columns("RowCount").Header.Caption = "#"
                .Columns("RowCount").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                .Columns("RowCount").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
                .Columns("RowCount").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                .Columns("RowCount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                .Columns("RowCount").CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
                .Columns("RowCount").MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludeLiterals
                .Columns("RowCount").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled

                .Columns("Address").Width = 220
                .Columns("Address").Header.Caption = "Servis Erişim Adresi"
                .Columns("Address").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                .Columns("Address").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
                .Columns("Address").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                .Columns("Address").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                .Columns("Address").CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
                .Columns("Address").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled

                .Columns("Port").Width = 80
                .Columns("Port").Header.Caption = "Port Numarası"
                .Columns("Port").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                .Columns("Port").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
                .Columns("Port").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                .Columns("Port").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                .Columns("Port").CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
                .Columns("Port").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled

                .Columns("Address_Section").Hidden = True
                .Columns("Address_Type").Hidden = True

                .Columns("Address_Section_Alias").Width = 180
                .Columns("Address_Section_Alias").Header.Caption = "Servis Adresi Türü"
                .Columns("Address_Section_Alias").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                .Columns("Address_Section_Alias").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
                .Columns("Address_Section_Alias").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                .Columns("Address_Section_Alias").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                .Columns("Address_Section_Alias").CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
                .Columns("Address_Section_Alias").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled

                .Columns("Address_Type_Alias").Hidden = True

                .Columns("Exception").Width = 250
                .Columns("Exception").Header.Caption = "Servis Mesajı"
                .Columns("Exception").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                .Columns("Exception").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
                .Columns("Exception").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                .Columns("Exception").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                .Columns("Exception").CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
                .Columns("Exception").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled

                .Columns("Connected_Alias").Width = 65
                .Columns("Connected_Alias").Header.Caption = "Bağlantı"
                .Columns("Connected_Alias").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                .Columns("Connected_Alias").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
                ' Setting VisiblePosition to the column count puts the button column last.
                .Columns("Connected_Alias").Header.VisiblePosition = .Columns.Count
                .Columns("Connected_Alias").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                .Columns("Connected_Alias").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                .Columns("Connected_Alias").CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
                .Columns("Connected_Alias").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
                .Columns("Connected_Alias").CellButtonAppearance.ImageHAlign = Infragistics.Win.HAlign.Center
                .Columns("Connected_Alias").CellButtonAppearance.ImageVAlign = Infragistics.Win.VAlign.Middle
                ' The button style makes this cell the click target that
                ' grdServiceAddresses_MouseDown reacts to.
                .Columns("Connected_Alias").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
            End With
        End With

        grdServiceAddresses.UpdateData()
    End Sub

    ''' <summary>
    ''' Empties ServiceAccess's list and appends entries again: first the first custom entry from
    ''' the settings table, then each cloud address when cloud use is on.
    ''' </summary>
    Private Sub ReInitialize_ServiceAddresses()
        'Service Access lists must be initial cleared first, than re-Initialized regarding to its new values
        ServiceAccess.ClearServiceAddresses()

        Dim serviceSettings As DataTable = Generics.MasterDal.ExecuteDataTable("SELECT SEntry, SValue FROM SIN WHERE SSection='EDefterServices'")

        Dim uiRows_DefaultEntry As DataRow() = serviceSettings.Select("SEntry='0'")
        ' SEntry is compared as text, so any entry that sorts after '0' counts as custom; only the
        ' first such row is appended.
        Dim uiRows_CustomEntries As DataRow() = serviceSettings.Select("SEntry>'0'")

        If Not IsNothing(uiRows_CustomEntries) AndAlso uiRows_CustomEntries.Length > 0 Then
            Dim customServiceAddress As Object = uiRows_CustomEntries(0)("SValue")
            If Not IsNothing(customServiceAddress) AndAlso Not IsDBNull(customServiceAddress) AndAlso Not String.IsNullOrEmpty(customServiceAddress.ToString) Then
                ServiceAccess.AppendServiceItem(customServiceAddress.ToString, ServiceStatus.AddressSection.CustomerDefined)
            End If
        End If

        If Cloud.UseCloud Then
            Dim cloudServiceAddresses As List(Of String) = Cloud.IzinVerilecekWebServisAdresleri()
            If Not IsNothing(cloudServiceAddresses) Then
                For Each csa As String In cloudServiceAddresses
                    Dim address As String = csa
                    ' Splits host and port on ':'. 'host:8443' gives host and port 8443, while
                    ' 'host' with no colon keeps the whole string and port 80.
                    Dim sAddress() As String = address.Split(":"c)
                    Dim port As Integer = 80

                    If Not IsNothing(sAddress) AndAlso sAddress.Length > 1 Then
                        address = sAddress(0)
                        ' An empty host part, as in ':443', keeps the full original string as the
                        ' address.
                        If String.IsNullOrEmpty(address) Then address = csa

                        Dim stringPort As String = sAddress(1)
                        ' A port that does not parse keeps the default port 80. For example,
                        ' "host:abc" gives port 80.
                        Dim parsedPort As Integer
                        If Not String.IsNullOrEmpty(stringPort) AndAlso Integer.TryParse(stringPort, parsedPort) Then port = parsedPort
                    End If

                    ServiceAccess.AppendServiceItem(address, port, ServiceStatus.AddressSection.EDefterServerAddress)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws one status into its grid row: the image and cursor of the button cell, and the
    ''' Exception text.
    ''' </summary>
    Private Sub Check_ServiceStatus(ByRef serviceStatus As ServiceStatus, Optional bUseBackgroundWorker As Boolean = True)
        If IsNothing(serviceStatus) Then Exit Sub

        Dim connectionStatus As Boolean
        Dim connectionMessage As String = String.Empty

        'Gets initial connection status regarding to initial connection state or background worker's action. 
        'Also, Connection check done and maybe the action caller thread may force refreshed ConnectionStatus.
        connectionStatus = serviceStatus.InitialConnection
        ' With the worker (True), only InitialConnection counts. A direct click (False) whose
        ' initial result is False reads Connected instead, so InitialConnection False with
        ' Connected True gives a success image.
        If Not bUseBackgroundWorker AndAlso Not connectionStatus Then connectionStatus = serviceStatus.Connected

        For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In grdServiceAddresses.Rows
            If IsNothing(row.Cells) Then Continue For
            If Not row.Cells.Exists("ID") Then Continue For
            If Not IsNothing(row.Cells("ID")) Then
                If IsNothing(row.Cells("ID").Value) Then Continue For
                If row.Cells("ID").Value Is DBNull.Value Then Continue For
                If Not IsNumeric(row.Cells("ID").Value) Then Continue For

                If CInt(row.Cells("ID").Value) = serviceStatus.ID Then
                    If connectionStatus Then
                        ' Connected rows show the accept image and default cursor; failed rows
                        ' show the cancel image and the hand cursor.
                        row.Cells("Connected_Alias").ButtonAppearance.Image = My.Resources.F10_Accept
                        row.Cells("Connected_Alias").Appearance.Cursor = System.Windows.Forms.Cursors.Default
                    Else
                        row.Cells("Connected_Alias").ButtonAppearance.Image = My.Resources.F10_Cancel
                        row.Cells("Connected_Alias").Appearance.Cursor = System.Windows.Forms.Cursors.Hand
                    End If

                    ' Exception text precedence: the success text if connected, otherwise the
                    ' stored exception's message, otherwise a generic "cannot reach the service"
                    ' text.
                    If connectionStatus Then
                        row.Cells("Exception").Value = "Bağlantı başarılı!"
                    ElseIf Not IsNothing(serviceStatus.Exception) Then
                        row.Cells("Exception").Value = CType(serviceStatus.Exception, Exception).Message
                    Else
                        row.Cells("Exception").Value = "Bilinmeyen bir sebepten ötürü servise erişilemiyor!"
                    End If

                    ' Only the direct path calls row.Update to push the cell changes to the bound
                    ' row.
                    If Not bUseBackgroundWorker Then
                        row.Update()
                    End If

                    ' The message shown below is the Exception text written to the matching row;
                    ' if no row matches, it stays empty.
                    If Not IsNothing(row.Cells("Exception").Value) AndAlso Not String.IsNullOrEmpty(row.Cells("Exception").Value.ToString) Then
                        connectionMessage = row.Cells("Exception").Value.ToString
                    End If
                End If
            End If
        Next

        If Not bUseBackgroundWorker Then
            ' Success is reported with an information icon and failure with a warning icon, using
            ' the same row text.
            If connectionStatus Then
                LinkMessageBox.Show(Me, connectionMessage, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                LinkMessageBox.Show(Me, connectionMessage, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Blocks the caller in a modal dialog until CloseWaitingForm closes it; worker events and
    ''' timer ticks still run in the dialog's message loop.
    ''' </summary>
    Private Sub ShowWaitingForm(ByVal waitingMsg As String)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' An existing form is reused; CloseWaitingForm clears the field so the next test gets a
        ' new one.
        If _waitingForm Is Nothing Then _waitingForm = New frmWaitingWithButton(waitingMsg)

        Dim shownForm As frmWaitingWithButton = _waitingForm
        shownForm.ShowDialog()                          'modeless(Show()) olmaması için
        ' Runs once the dialog has closed, whether CloseWaitingForm closed it or not.
        shownForm.Dispose()
    End Sub

    Private Sub CloseWaitingForm()
        Me.Cursor = System.Windows.Forms.Cursors.Default

        If IsNothing(_waitingForm) Then Exit Sub

        _waitingForm.Close()
        ' Clearing the field also makes the cancellation timer return at its first check.
        _waitingForm = Nothing
    End Sub
#End Region
End Class
