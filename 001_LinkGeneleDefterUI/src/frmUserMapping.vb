' Lets the user pair an Active Directory user name with one ERP user, or remove that pairing. The
' caller sets UserName_ActiveDirectory before the form loads. On load, the current pairing is read
' into the shared Generics.ERPUserID_Paired, and one explorer bar group is filled with ERP users
' from a query chosen by Generics.EBookApplication; the paired user is placed first and checked.
' Double-click, Enter and the OK tool all run SelectKullanici, which saves only when the checked
' user differs from the current pairing and then closes with DialogResult OK. The delete tool
' removes the pairing and rereads it, and Cancel closes with Abort.
Imports Infragistics.Win.UltraWinExplorerBar
Imports Link.Genel.eDefter.Utils
Imports Link.Common.Controls

Public Class frmUserMapping

    ''' <summary>
    ''' Key of the single group that holds the users. KullanicilariYukle finds an existing group by
    ''' this key or creates a new one with it.
    ''' </summary>
    Const KEY_USERSGROUP As String = "USERS"

#Region "Properties"
    ''' <summary>
    ''' Backing field for the AD user name. Load uses it for the toolbar caption and the mapping
    ''' lookup, and every Set and UnSet call in this form receives it.
    ''' </summary>
    Dim _userName_ActiveDirectory As String = Nothing
    Public Property UserName_ActiveDirectory As String
        Get
            Return _userName_ActiveDirectory
        End Get
        Set(ByVal value As String)
            _userName_ActiveDirectory = value
        End Set
    End Property


    Dim _userName_ERPPaired As String = Nothing

#End Region

#Region "Events"
    Private Sub frmUserMapping_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim _msg As String = String.Empty

        ' Shown in brackets, so the name "jdoe" appears as "[jdoe]".
        Me.toolUserName.Text = String.Concat("[", Me.UserName_ActiveDirectory, "]")

        ' A message from the lookup is only shown as a warning. Loading continues with whatever
        ' pairing value came back, which may be empty.
        Generics.ERPUserID_Paired = Generics.GetERPUserMapping(Me.UserName_ActiveDirectory, _msg)
        If Not String.IsNullOrEmpty(_msg) Then
            LinkMessageBox.Show(_msg, "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        Me.KullanicilariYukle()
    End Sub

    Private Sub uebKullaniciSec_DoubleClick(sender As Object, e As EventArgs) Handles uebKullaniciSec.DoubleClick
        ' The cast relies on DoubleClick delivering MouseEventArgs, because GroupFromPoint needs
        ' the click location.
        Dim _eventArgs = CType(e, System.Windows.Forms.MouseEventArgs)
        Dim _group = Me.uebKullaniciSec.GroupFromPoint(_eventArgs.Location)
        If (_group IsNot Nothing) Then
            ' When no item is active, the group's first item is made active so SelectKullanici has
            ' a candidate. For an empty group only the group is activated, and SelectKullanici
            ' then reports that nothing is selected.
            If (Me.uebKullaniciSec.ActiveItem Is Nothing) Then
                If (_group.Items.Count > 0) Then
                    Me.uebKullaniciSec.ActiveItem = _group.Items(0)
                Else
                    Me.uebKullaniciSec.ActiveGroup = _group
                End If
            End If
            Me.SelectKullanici()
        End If
    End Sub

    Private Sub toolOk_Click(sender As Object, e As EventArgs) Handles toolOk.Click
        Me.SelectKullanici()
    End Sub

    ''' <summary>
    ''' Reuses the USERS group when it exists and creates it otherwise, clears its items and refills
    ''' them from GetUserList. The pairing value must already be loaded so the paired user can be
    ''' placed first.
    ''' </summary>
    Private Sub KullanicilariYukle()
        Dim _groupCreated As Boolean = False
        ' _groupCreated really means "the group must be created". It becomes True when there are
        ' no groups, when the key is missing, or when the lookup returns Nothing.
        If (IsNothing(uebKullaniciSec.Groups) OrElse uebKullaniciSec.Groups.Count = 0) Then _groupCreated = True

        Dim _dt = GetUserList()
        Dim _group As UltraExplorerBarGroup = Nothing
        If (Not _groupCreated) Then
            If (Not uebKullaniciSec.Groups.Exists(KEY_USERSGROUP)) Then
                _groupCreated = True
            Else
                _group = uebKullaniciSec.Groups(KEY_USERSGROUP)

                If (IsNothing(_group)) Then _groupCreated = True
            End If
        End If

        If (_groupCreated) Then
            uebKullaniciSec.GroupSettings.AppearancesSmall.ActiveHeaderAppearance.BackColor = System.Drawing.Color.DarkOrange
            _group = New UltraExplorerBarGroup(KEY_USERSGROUP)
            _group.Text = "ERP Kullanıcıları"
            uebKullaniciSec.Groups.Add(_group)
            uebKullaniciSec.ActiveGroup = _group
        Else
            _group = uebKullaniciSec.Groups(KEY_USERSGROUP)
        End If

        ' Items are cleared before the null check, so a failed query leaves an empty list rather
        ' than stale users.
        _group.Items.Clear()

        If (IsNothing(_dt)) Then Exit Sub

        For Each _row As DataRow In _dt.Rows
            Dim _userKey = _row("KullaniciKodu")
            ' Rows whose code is DBNull or empty get no item, because the code becomes the item
            ' key.
            If (IsNothing(_userKey)) OrElse TypeOf (_userKey) Is System.DBNull Then Continue For
            If (String.IsNullOrEmpty(_userKey.ToString)) Then Continue For

            Dim _keyValue = _userKey.ToString
            If (String.IsNullOrEmpty(_keyValue)) Then Continue For
            ' Item keys must be unique. When the same code appears twice, the first row wins and
            ' its level is kept in Tag.
            If (_group.Items.Exists(_keyValue)) Then Continue For

            Dim _item As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem(_keyValue)
            ' The row's user level is kept in Tag as text. This form does not read it back.
            _item.Tag = _row("EDefterKullaniciSeviyesi").ToString
            _item.Text = _keyValue
            _item.Visible = True
            _item.Settings.AppearancesSmall.Appearance.Image = My.Resources.user
            _item.Settings.AppearancesSmall.ActiveAppearance.BackColor = System.Drawing.Color.Orange
            _item.Settings.AppearancesSmall.ActiveAppearance.Image = My.Resources.USER_GROUP_DEFINITIONS

            ' The item matching the stored pairing is inserted at index 0 and made both active and
            ' checked. Pressing OK without a change therefore passes the Checked test and matches
            ' the pairing, so nothing is saved. Every other item is added unchecked.
            If (Not String.IsNullOrEmpty(Link.Genel.eDefter.Utils.Generics.ERPUserID_Paired)) Then
                If (Not Link.Genel.eDefter.Utils.Generics.ERPUserID_Paired = _keyValue) Then
                    _group.Items.Add(_item)

                Else
                    _group.Items.Insert(0, _item)
                    _item.Checked = True
                    uebKullaniciSec.ActiveItem = _item
                    uebKullaniciSec.CheckedItem = _item
                End If
            Else
                _group.Items.Add(_item)
            End If
        Next


    End Sub

    ''' <summary>
    ''' The active item must exist, have a non-empty key and be checked. Each failed test shows a
    ''' message and leaves the form open.
    ''' </summary>
    Private Sub SelectKullanici()
        Dim _item As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = uebKullaniciSec.ActiveItem
        If (IsNothing(_item)) Then
            LinkMessageBox.Show("Lütfen Active Directory ile bağlamak istediğiniz kullanıcının seçimi yapınız!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        End If

        If (String.IsNullOrEmpty(_item.Key)) Then
            LinkMessageBox.Show("Eşleştirilecek kullanıcı bilgisi boş olamaz!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If Not _item.Checked Then
            LinkMessageBox.Show("Eşleştirilecek kullanıcı seçimi yapılmamış!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' _mustAdd turns False only when a pairing exists and equals the chosen key. In that case
        ' the form simply closes with OK, without a save call.
        Dim _mustAdd As Boolean = True
        If (Not String.IsNullOrEmpty(Link.Genel.eDefter.Utils.Generics.ERPUserID_Paired)) Then
            If (_item.Key = Link.Genel.eDefter.Utils.Generics.ERPUserID_Paired) Then
                _mustAdd = False
            End If
        End If

        ' SetERPUserMapping is passed this shared value, so it is assigned before the call, and it
        ' gets its earlier value back when the save then fails.
        Dim _previousPaired As String = Link.Genel.eDefter.Utils.Generics.ERPUserID_Paired
        Link.Genel.eDefter.Utils.Generics.ERPUserID_Paired = _item.Key

        Dim _res As Boolean = False
        Dim _msg As String = String.Empty
        If (_mustAdd) Then
            _res = Link.Genel.eDefter.Utils.Generics.SetERPUserMapping(Me.UserName_ActiveDirectory, Link.Genel.eDefter.Utils.Generics.ERPUserID_Paired, _msg)

            If (_res = False) Then
                Link.Genel.eDefter.Utils.Generics.ERPUserID_Paired = _previousPaired
                LinkMessageBox.Show(String.Concat("Kullanıcı eşleştirme işlemi yapılamadı! " & vbCrLf & _msg), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                ' After a successful save, the message shows both names. For example, AD "jdoe"
                ' paired to ERP "MUH01" reads "[jdoe] ... [MUH01]".
                If (_res) Then LinkMessageBox.Show(String.Concat("Active Directory Kullanıcısı [", Me.UserName_ActiveDirectory, "], ERP kullanıcısı [", Link.Genel.eDefter.Utils.Generics.ERPUserID_Paired, "] ile eşleştirildi!"), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            If (_res = False) Then
                LinkMessageBox.Show(String.Concat("Kullanıcı kimliği eşleştirme işlemi yapılamadı! " & vbCrLf & _msg), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub

            End If

        End If

        ' OK is returned both after a save and when the choice was unchanged.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub toolCancel_Click(sender As Object, e As EventArgs) Handles toolCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub toolDeleteMapping_Click(sender As Object, e As EventArgs) Handles toolDeleteMapping.Click
        ' Removal needs a pairing value. After a failed lookup, or when nothing was ever paired,
        ' the tool only warns.
        If (String.IsNullOrEmpty(Link.Genel.eDefter.Utils.Generics.ERPUserID_Paired)) Then
            LinkMessageBox.Show(String.Concat("Eşleştirmesi kaldırılacak kullanıcı bilgisi boş olamaz!"), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        End If

        ' Only an explicit Yes continues; No or closing the box leaves the pairing untouched.
        If (Not LinkMessageBox.Show(String.Concat("Active Directory Kullanıcısı [", Me.UserName_ActiveDirectory, "] ile ERP", " [", Link.Genel.eDefter.Utils.Generics.ERPUserID_Paired, "] arasındaki eşleştirme kaldırılacak. Devam etmek istediğinize emin misiniz?"), Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
            Exit Sub

        End If

        Dim _res As Boolean = False
        Dim _msg As String = String.Empty

        ' Removal has two steps. The _Padw step runs only after the first step succeeds, and its
        ' failure leaves the first step's removal in place.
        _res = Link.Genel.eDefter.Utils.Generics.UnSetERPUserMapping(Me.UserName_ActiveDirectory, _msg)
        If (_res) Then
            _res = Link.Genel.eDefter.Utils.Generics.UnSetERPUserMapping_Padw(Me.UserName_ActiveDirectory, _msg)
            ' The pairing is reread after the first step succeeds, whatever the second step
            ' returns, so the shared value follows the store. The same _msg variable is passed on,
            ' so a message from this lookup can replace the second step's error text.
            Link.Genel.eDefter.Utils.Generics.ERPUserID_Paired = Link.Genel.eDefter.Utils.Generics.GetERPUserMapping(Me.UserName_ActiveDirectory, _msg)
            If (_res = False) Then
                LinkMessageBox.Show(String.Concat("Kimlik eşleştirmesi için kaldırma işlemi yapılamadı! " & vbCrLf & _msg), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                Cursor.Current = Cursors.WaitCursor
                Application.DoEvents()
                ' Clearing the groups forces KullanicilariYukle down its create path. The list is
                ' rebuilt against the reread pairing, and normally no item is checked.
                uebKullaniciSec.Groups.Clear()
                KullanicilariYukle()
                Cursor.Current = Cursors.Default

                LinkMessageBox.Show(String.Concat("Active Directory Kullanıcısı [", Me.UserName_ActiveDirectory, "] ile ERP kullanıcısı eşleştirmesi kaldırıldı!"), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                ' The dialog also closes with OK after a removal, so the caller sees the same
                ' result as after a save.
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            LinkMessageBox.Show(String.Concat("Eşleştirme kaldırma işlemi yapılamadı! " & vbCrLf & _msg), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
    End Sub


    Private Sub toolAddToFavorites_Click(sender As Object, e As EventArgs)
        Me.SelectKullanici()
    End Sub

    Private Sub uebKullaniciSec_KeyDown(sender As Object, e As KeyEventArgs) Handles uebKullaniciSec.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            Me.SelectKullanici()
        End If
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Picks the query for the configured application. Any other type throws inside the Try, which
    ''' shows the error and returns Nothing, and the caller then shows an empty list.
    ''' </summary>
    Private Function GetUserList() As DataTable
        Dim _sql As String = String.Empty

        Dim _dt As DataTable = Nothing

        If (Generics.EBookApplication = Enums.EBookApplicationType.Gunes) Then
            _sql = GenerateUserListQuery_Gunes()
        ElseIf (Generics.EBookApplication = Enums.EBookApplicationType.YNS) Then
            _sql = GenerateUserListQuery_YNS()
        Else
            _sql = String.Empty
        End If

        Try
            If (String.IsNullOrEmpty(_sql)) Then
                Throw New Exception("EBookApplication is not defined!")
            Else
                ' Parameters are set by name on the shared helper. The Gunes query ignores
                ' KullaniciGrubu, and the four level parameters limit results to levels 0 through
                ' 3.
                Generics.MasterDal_Helper.Parameters.Item("KullaniciGrubu") = "U" ' Kullanıcılar
                Generics.MasterDal_Helper.Parameters.Item("EDefterKullaniciSeviyesi_0") = 0
                Generics.MasterDal_Helper.Parameters.Item("EDefterKullaniciSeviyesi_1") = 1
                Generics.MasterDal_Helper.Parameters.Item("EDefterKullaniciSeviyesi_2") = 2
                Generics.MasterDal_Helper.Parameters.Item("EDefterKullaniciSeviyesi_3") = 3

                _dt = Generics.MasterDal_Helper.ExecuteDataTable(_sql, "")
            End If
        Catch ex As Exception
            ' Parameters are cleared only on failure; after a successful query the values stay on
            ' the shared helper.
            Generics.MasterDal_Helper.Parameters.Clear()
            _dt = Nothing
            LinkMessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return _dt
    End Function

    Private Function GenerateUserListQuery_Gunes() As String
        Dim _sql As String = String.Empty

        ' The columns are aliased to KullaniciKodu and EDefterKullaniciSeviyesi because
        ' KullanicilariYukle reads them by those names.
        _sql &= "SELECT Kod AS KullaniciKodu,eDefterYetkiSeviye AS EDefterKullaniciSeviyesi FROM PWD WITH (NOLOCK)"
        _sql &= vbCrLf & "WHERE 1=1"
        _sql &= vbCrLf & "AND eDefterYetkiSeviye IN (@EDefterKullaniciSeviyesi_0,@EDefterKullaniciSeviyesi_1,@EDefterKullaniciSeviyesi_2,@EDefterKullaniciSeviyesi_3)"

        Return _sql
    End Function

    Private Function GenerateUserListQuery_YNS() As String
        Dim _sql As String = String.Empty

        _sql &= "SELECT GUName AS KullaniciKodu,EDefterKullaniciSeviyesi AS EDefterKullaniciSeviyesi FROM GROUPANDUSERS WITH (NOLOCK)"
        _sql &= vbCrLf & "WHERE 1=1"
        ' Bound to "U" in GetUserList, this limits the rows to users and excludes groups in the
        ' shared table.
        _sql &= vbCrLf & "AND GroupOrUser=@KullaniciGrubu "
        _sql &= vbCrLf & "AND EDefterKullaniciSeviyesi IN (@EDefterKullaniciSeviyesi_0,@EDefterKullaniciSeviyesi_1,@EDefterKullaniciSeviyesi_2,@EDefterKullaniciSeviyesi_3)"

        Return _sql
    End Function
#End Region

End Class
