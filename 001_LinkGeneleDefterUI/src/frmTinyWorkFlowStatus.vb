' Lets the user pick a new e-Defter creation panel status from a combo that lists only a fixed set
' of steps, each shown by its enum description. The caller sets PanelDurumu before the form loads
' so the current step is preselected. On OK the choice is checked, confirmed and written back to
' PanelDurumu. The caller should read it only when the dialog result is OK.
Imports Infragistics.Win.UltraWinTabControl
Imports System.Windows
Imports Link.Common.Controls

Public Class frmTinyWorkFlowStatus

#Region " Class Members "
    
    ''' <summary>
    ''' The default of -1 leaves the combo with no selection on load unless a listed item has that
    ''' value.
    ''' </summary>
    Private _PanelDurumu As Utils.Defter.DefterSteps = -1
    Public Property PanelDurumu() As Utils.Defter.DefterSteps
        Get
            Return _PanelDurumu
        End Get
        Set(ByVal value As Utils.Defter.DefterSteps)
            _PanelDurumu = value
        End Set
    End Property

#End Region

#Region " Other Methods "

    ''' <summary>
    ''' Builds the combo's data source with one row per enum value that passes ValidateDefterStep
    ''' and has a non-empty description. Rows follow the order of Enum.GetValues, which sorts by
    ''' underlying value.
    ''' </summary>
    Private Function DefterStepsEnumFill() As DataTable
        Dim dt As New DataTable()
        ' Columns added without a type are String columns, so each ID is stored as text, for
        ' example 3 becomes "3".
        dt.Columns.Add("ID")
        dt.Columns.Add("AD")

        Dim Enumnames = System.Enum.GetNames(GetType(Utils.Defter.DefterSteps))
        Dim EnumValues = System.Enum.GetValues(GetType(Utils.Defter.DefterSteps))
        For Each en As Int32 In EnumValues
            Dim enm As Utils.Defter.DefterSteps = en
            If Not ValidateDefterStep(enm) Then Continue For
            Dim descr = Utils.Defter.GetDefterStepsEnumDescription(enm)
            If String.IsNullOrEmpty(descr) Then Continue For

            Dim dr = dt.NewRow
            dr("ID") = en
            dr("AD") = descr
            dt.Rows.Add(dr)
        Next

        Return dt
    End Function

    ''' <summary>
    ''' Whitelist of the steps a user may pick here. Any other step is left out of the combo even if
    ''' it has a description.
    ''' </summary>
    Private Function ValidateDefterStep(enm As Utils.Defter.DefterSteps) As Boolean
        Dim b As Boolean = False

        Select Case enm
            Case Utils.Defter.DefterSteps.Defter_Hazirligi
                b = True
            Case Utils.Defter.DefterSteps.Bildirim_Alindi
                b = True
            Case Utils.Defter.DefterSteps.Defter_Olustur
                b = True
            Case Utils.Defter.DefterSteps.Defter_Onay_Bekliyor
                b = True
            Case Utils.Defter.DefterSteps.Defter_Onaylandi
                b = True
            Case Utils.Defter.DefterSteps.Defter_Imzalandi
                b = True
            Case Utils.Defter.DefterSteps.Istirak_Etmedi
                b = True
            Case Utils.Defter.DefterSteps.Defter_Iletildi
                b = True
            Case Else
                b = False
        End Select

        Return b
    End Function

    ''' <summary>
    ''' The combo is bound first and cleared to DBNull, so nothing is selected if no item matches
    ''' PanelDurumu.
    ''' </summary>
    Private Sub frmTinyWorkFlowStatus_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        cboWorkFlowStatus.DataSource = DefterStepsEnumFill()
        cboWorkFlowStatus.ValueMember = "ID"
        cboWorkFlowStatus.DisplayMember = "AD"
        cboWorkFlowStatus.Value = DBNull.Value
        LoadComboGridLayout(cboWorkFlowStatus)

        Dim en As Infragistics.Win.ValueListItemEnumerator = cboWorkFlowStatus.Items.GetEnumerator()
        Do While (en.MoveNext())
            Dim vitem As Infragistics.Win.ValueListItem = en.Current()
            Dim v = vitem.DataValue
            If (Not IsNothing(v)) Then
                If (IsDBNull(v)) Then Continue Do

                ' CInt turns the stored text ID back into a number before it is compared with the
                ' enum.
                If CInt(v) = PanelDurumu Then
                    cboWorkFlowStatus.Value = v
                    Exit Do
                End If
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Applies the fixed font and text alignment shared by this form's combo.
    ''' </summary>
    Sub LoadComboGridLayout(ByRef wcmb As Infragistics.Win.UltraWinEditors.UltraComboEditor)
        wcmb.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        wcmb.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        wcmb.Font = New Drawing.Font("Microsoft Sans Serif", 8)
    End Sub

#End Region

#Region " Events "

    ''' <summary>
    ''' Each failed check sets DialogResult to None and returns, so the dialog stays open without a
    ''' result.
    ''' </summary>
    Private Sub toolOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolOk.Click
        If IsNothing(cboWorkFlowStatus.SelectedItem) OrElse _
        IsDBNull(cboWorkFlowStatus.SelectedItem) Then
            LinkMessageBox.Show(Me, "Lütfen e-Defter Oluşturma Paneli Durum Bilgisi seçimi yapınız.", "Uyarı", _
                                Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        If IsNothing(cboWorkFlowStatus.Value) OrElse _
        IsDBNull(cboWorkFlowStatus.Value) Then
            LinkMessageBox.Show(Me, "Lütfen e-Defter Oluşturma Paneli Durum Bilgisi tercihi yapınız.", "Uyarı", _
                                Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        ' The confirmation shows the chosen item's display text, and any answer other than Yes
        ' cancels the update.
        If LinkMessageBox.Show(Me, "e-Defter Oluşturma Paneli Durum Bilgisi [" & cboWorkFlowStatus.SelectedItem.DisplayText & _
                               "] şeklinde güncellenecektir." & Chr(13) + Chr(10) & "İşlemi onaylıyor musunuz?", "Uyarı", _
                      Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        ' PanelDurumu changes only after every check has passed and the user has confirmed.
        PanelDurumu = CType(cboWorkFlowStatus.Value, Utils.Defter.DefterSteps)

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes with Cancel and leaves PanelDurumu at the value the caller gave.
    ''' </summary>
    Private Sub toolCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

End Class
