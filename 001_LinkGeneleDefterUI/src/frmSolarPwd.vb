' Lets the user enter and store an encrypted database password, which the form keeps in a
' SecureString. The form works in one of two modes chosen by _Type. With 0, Load pre-fills the PIN
' box from row ID 10000 of APPNAMES, and OK writes it back through the master helper. With any
' other value, it reads and writes the eDefter_UserP/UserP entry of the SIN table in the database
' named by _DBName. Saving tries an INSERT first and falls back to an UPDATE when the insert
' throws.
Imports System.Security
Imports Link.Genel.eDefter.Utils
Imports Link.Common.Controls

Public Class frmSolarPwd
    ''' <summary>
    ''' Backing store for PWD, which converts to and from a plain string on every get and set.
    ''' </summary>
    Private _ssPWD As SecureString = Nothing
    Public Property PWD() As String
        Get
            Return GeneralSecurity.GetNSecureString(_ssPWD)
        End Get
        Set(ByVal value As String)
            ' Null or empty input yields an empty SecureString rather than Nothing, so the getter
            ' always receives an instance after any set.
            If String.IsNullOrEmpty(value) Then
                _ssPWD = New SecureString()
            Else
                _ssPWD = GeneralSecurity.GetSecureString(value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' When True, input and save errors are logged through Generics.Logger instead of being shown
    ''' in a message box.
    ''' </summary>
    Public Property _RunSilent As Boolean = False
    ''' <summary>
    ''' 0 selects the APPNAMES path; any other value selects the company SIN path, which needs
    ''' _DBName.
    ''' </summary>
    Public Property _Type() As Integer
    Public Property _DBName() As String
    Public Sub New(type As Integer, DBName As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Type = type
        _DBName = DBName
    End Sub
    ''' <summary>
    ''' Leaves _DBName as Nothing, which is fine because type 0 never reads it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Type = 0
    End Sub

    Private Sub toolOk_Click(sender As System.Object, e As System.EventArgs) Handles toolOk.Click
        ' Whitespace-only input counts as empty, so nothing is saved and the dialog stays open.
        If String.IsNullOrWhiteSpace(txtPIN.Text) Then
            If _RunSilent Then
                Generics.Logger.Error("Veritabanı şifresi girilmemiş!")
                Return
            End If
            LinkMessageBox.Show("Lütfen şifreyi giriniz!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Try
            ' PWD is set before saving, so it holds the typed text even if the save below throws.
            Me.PWD = txtPIN.Text
            If _Type = 0 Then
                SavePWD()
            Else
                SaveUserPWD()
            End If
        Catch ex As Exception
            If _RunSilent Then
                Generics.Logger.Error("Veritabanı şifresi kaydedilirken hata oluştu! Hata Detayı: " & ex.Message)
                Return
            End If
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End Try
        ' Reached only when the save raised no exception, so callers see OK only after a
        ' successful write.
        DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    'kapat komutu
    Private Sub toolCancel_Click(sender As System.Object, e As System.EventArgs) Handles toolCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Load only pre-fills the PIN box; nothing is written until OK is clicked.
    ''' </summary>
    Private Sub frmSolarPwd_Load(sender As Object, e As EventArgs) Handles Me.Load
        If _Type = 0 Then
            LoadPWD()
        Else
            Me.Text = "Şirket Veritabanı Şifresi"
            LoadUserPWD()
        End If
    End Sub

    ''' <summary>
    ''' Brackets a SQL identifier and doubles any closing bracket, so "a]b" becomes "[a]]b]". Null
    ''' or empty input is returned unchanged.
    ''' </summary>
    Private Shared Function QuoteName(name As String) As String
        If String.IsNullOrEmpty(name) Then
            Return name
        End If
        Return "[" & name.Replace("]", "]]") & "]"
    End Function

    Private Sub LoadPWD()
        Dim obj As Object
        Dim sQuery As String

        ' Reads through WeakDal_Helper, while SavePWD writes through MasterDal_Helper.
        sQuery = "SELECT APP_PATTERN FROM APPNAMES WHERE ID = @ID"
        Generics.WeakDal_Helper.Parameters("ID") = 10000
        obj = Generics.WeakDal_Helper.ExecuteScalar(sQuery)

        ' A missing or empty value leaves txtPIN unchanged.
        If Not IsNothing(obj) AndAlso Not String.IsNullOrEmpty(obj.ToString()) Then
            txtPIN.Text = Common.Admin.Tools.DencryptText(obj.ToString).ToString()
        End If

        obj = Nothing
    End Sub

    Private Sub SavePWD()
        Dim sEncryptPWD As String = Common.Admin.Tools.EncryptText(txtPIN.Text).ToString()

        ' The new password is stored on Generics, and the cached MasterDal and its helper are
        ' cleared, before the insert below goes through Generics.MasterDal_Helper.
        Common.Utils.Generics.MasterDbPassword = txtPIN.Text
        Generics.MasterDal = Nothing
        Generics.MasterDal_Helper = Nothing

        ' IDENTITY_INSERT is switched on so the explicit ID 10000 can be inserted. Any failure,
        ' such as the row already existing, drops to the UPDATE in the Catch.
        Dim sQuery As String = "SET IDENTITY_INSERT APPNAMES ON " & _
                                    "INSERT INTO APPNAMES " & _
                                    "(ID, KOD, APP_PATTERN,ACIKLAMA,INSTALLATION_PATH) " & _
                                    "VALUES " & _
                                    "(@ID,@KOD,@APP_PATTERN,@ACIKLAMA,@INSTALLATION_PATH) " & _
                                "SET IDENTITY_INSERT APPNAMES OFF "

        Try
            Generics.MasterDal_Helper.Parameters("ID") = 10000
            Generics.MasterDal_Helper.Parameters("KOD") = "E-DEFTER LOGIN"
            Generics.MasterDal_Helper.Parameters("APP_PATTERN") = sEncryptPWD
            Generics.MasterDal_Helper.Parameters("ACIKLAMA") = "ORNEKSOFT GÜNEŞ E-DEFTER LOGIN"
            Generics.MasterDal_Helper.Parameters("INSTALLATION_PATH") = ""
            Generics.MasterDal_Helper.ExecuteNonQuery(sQuery)
        Catch
            ' The UPDATE reuses the same helper, so only ID and APP_PATTERN are set again.
            Generics.MasterDal_Helper.Parameters("ID") = 10000
            Generics.MasterDal_Helper.Parameters("APP_PATTERN") = sEncryptPWD
            sQuery = "UPDATE APPNAMES SET APP_PATTERN = @APP_PATTERN WHERE ID = @ID"

            Try
                Generics.MasterDal_Helper.ExecuteNonQuery(sQuery)
            Catch ex As Exception
                ' Rethrown with this text, so toolOk_Click reports it once and sets no OK result.
                Throw New Exception("Şifre kaydetme işlemi başarısız! Hata Detayı: " & ex.Message, ex)
            End Try
        End Try
    End Sub
    Private Sub LoadUserPWD()
        Dim obj As Object
        ' Three-part name where both the database and the schema are _DBName. For "X" it reads
        ' [X].[X].SIN.
        Dim sQuery As String = "SELECT SValue FROM " & QuoteName(_DBName) & "." & QuoteName(_DBName) & ".SIN WHERE SSection = @SSection and SEntry = @SEntry"
        Generics.MasterDal_Helper.Parameters("SSection") = "eDefter_UserP"
        Generics.MasterDal_Helper.Parameters("SEntry") = "UserP"
        obj = Generics.MasterDal_Helper.ExecuteScalar(sQuery)

        If Not IsNothing(obj) AndAlso Not String.IsNullOrEmpty(obj.ToString()) Then
            txtPIN.Text = Common.Admin.Tools.DencryptText(obj.ToString).ToString()
        End If
    End Sub
    Private Sub SaveUserPWD()
        Dim sEncryptPWD As String = Common.Admin.Tools.EncryptText(txtPIN.Text).ToString()

        'Eklemeyi SIN tablo verisine yapıyorum..
        Dim sQuery As String = "INSERT INTO " & QuoteName(_DBName) & "." & QuoteName(_DBName) & ".SIN (SSection, SEntry, SValue,SNote) VALUES (@SSection, @SEntry, @SValue,'')"
        Dim sQueryFrontEnd As String = "INSERT INTO " & QuoteName(_DBName) & "." & QuoteName(_DBName) & ".SIN (SSection, SEntry, SValue) VALUES (@SSection, @SEntry, @SValue)"

        Try
            Generics.MasterDal_Helper.Parameters("TableName") = ""
            Generics.MasterDal_Helper.Parameters("ColumnName") = ""
            Generics.MasterDal_Helper.Parameters("TableColumnName") = ""
            Generics.MasterDal_Helper.Parameters("SSection") = "eDefter_UserP"
            Generics.MasterDal_Helper.Parameters("SEntry") = "UserP"
            Generics.MasterDal_Helper.Parameters("SValue") = sEncryptPWD
            ' Both insert variants, which differ only in the SNote column, go to
            ' GetInsertQueryForSIN, which returns the text to run.
            Generics.MasterDal_Helper.ExecuteNonQuery(Generics.GetInsertQueryForSIN(sQuery, sQueryFrontEnd))
        Catch
            'Zaten daha önce inertlenmiş olabilir.Sorun yok..Update ile değer alıyor olalım..
            sQuery = "UPDATE " & QuoteName(_DBName) & "." & QuoteName(_DBName) & ".SIN SET SValue = @SValue WHERE SSection = @SSection and SEntry = @SEntry"
            Generics.MasterDal_Helper.Parameters("SSection") = "eDefter_UserP"
            Generics.MasterDal_Helper.Parameters("SEntry") = "UserP"
            Generics.MasterDal_Helper.Parameters("SValue") = sEncryptPWD

            Try
                Generics.MasterDal_Helper.ExecuteNonQuery(sQuery)
            Catch ex As Exception
                ' Wrapped with this text so toolOk_Click shows or logs one message and leaves
                ' DialogResult unset.
                Throw New Exception("Şirket veritabanı şifre kaydetme işlemi başarısız! Hata Detayı: " & ex.Message, ex)
            End Try
        End Try
    End Sub

End Class
