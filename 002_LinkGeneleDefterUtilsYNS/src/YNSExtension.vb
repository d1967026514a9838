' Adapts the e-ledger extension interface to one accounting product. It reads the fiscal year,
' fiscal start month, tax ID, ledger currency, user name and user profile from that product's
' settings tables. Each property picks a storage layout from a version number parsed out of the
' master database name: values of 700 and above use named fields in GEN14MHS, lower values use
' fixed character offsets inside GENMHS records. The cross-period methods walk every company
' database listed in the master tables and temporarily swap the shared DAL, so property reads hit
' the candidate database; the caller's DAL is put back afterwards. User full names are stored
' encrypted and are decoded by a shared, lazily built table cipher.
Imports Link.Common.Data
Imports System.Xml
Imports System.Data.SqlClient
Imports Link.Common.Admin
Imports Link.Common.Utils
Imports Link.Genel.eDefter.Utils.Generics
Imports Link.Genel.eDefter.Utils

''' <summary>
''' Implements the IExtension overrides for this product; several members read through the inherited
''' Dal, so code that swaps Dal also changes what MaliYil and VergiKimlikNumarasi return.
''' </summary>
Public Class YNSExtension : Inherits IExtension

    ''' <summary>
    ''' Decoding table of rotated rows, built once by MakeArray; row and column index 0 are never
    ''' filled or read, so usable indices are 1 to CONST_ARRAYS_BOUND.
    ''' </summary>
    Private Shared m_nEDArr(CONST_ARRAYS_BOUND, CONST_ARRAYS_BOUND) As Integer
    ''' <summary>
    ''' Output character codes for DecryptString, filled by FillEncArr at indices 1 to 75.
    ''' </summary>
    Private Shared m_nEncArr(CONST_ARRAYS_BOUND) As Integer
    ''' <summary>
    ''' Base sequence of ciphertext character codes that MakeArray rotates into each row of
    ''' m_nEDArr.
    ''' </summary>
    Private Shared m_nDecArr(CONST_ARRAYS_BOUND) As Integer
    ''' <summary>
    ''' Size of the cipher alphabet; also the modulus for row selection and index wrap-around in
    ''' DecryptString.
    ''' </summary>
    Private Const CONST_ARRAYS_BOUND As Long = 75
    ''' <summary>
    ''' Lazy-initialisation flag, set only after MakeArray has filled every row, so the tables are
    ''' built on the first DecryptString call.
    ''' </summary>
    Private Shared m_bCharArrsExist As Boolean = False

    ''' <summary>
    ''' FieldName values looked up in GEN14MHS by ReadGenValue for the 700-and-above layout.
    ''' </summary>
    Public Class GenFields
        Public Shared MaliYil As String = "CurrentYil"
        Public Shared MaliYilBasAyi As String = "MaliYilBasAyi"
        Public Shared VergiKimlikNo As String = "MukellefVergiKimlikNo"
    End Class

    ''' <summary>
    ''' Muhasebe programını belirten değişken atama
    ''' </summary>
    Public Overrides Sub SetEBookApplicationType()
        ' Marks the running ledger application type, which other code reads from the shared
        ' Generics state.
        Generics.EBookApplication = Utils.Enums.EBookApplicationType.Mustahsil_MHS
    End Sub

    ''' <summary>
    ''' Şirketleri Rapor Tablosu'ndan okur ve döndürür
    ''' </summary>
    Public Overrides Function LoadCompanies(ByVal userId As String) As DataSet
        'Şirketlerin listesi alınıyor.
        Dim conStr As String = "Data Source=" & Link.Common.Utils.Generics.DbServerName & ";Initial Catalog=" & Link.Common.Utils.Generics.ApplicationName & " ;USER ID=" & Link.Common.Utils.Generics.ApplicationName & ";Password=PS" & Link.Common.Utils.Generics.ApplicationName.Substring(2) & ";Pooling=False"
        ' Only companies with a non-empty name and a matching LINKSQLParams row are returned;
        ' HISTORY and LOG are fixed zero columns so the result has the shape callers expect.
        Dim strCommand As String = "SELECT C.CompanyName AS SIRKETADI,C.SQLDBName AS VTADI,0 AS HISTORY,0 AS LOG FROM LINKSQLCompanies AS C,LINKSQLParams P WHERE C.SQLDBName=P.SQLDBName AND C.CompanyName <>''"
        Dim ADal As New DAL(conStr, False)
        Return ADal.ExecuteDataSet(strCommand)
    End Function

    ''' <summary>
    ''' Programda Seçili olan Mali Yılı Döndürür
    ''' </summary>
    Public Overrides ReadOnly Property MaliYil As Integer
        Get
            ' The characters from index 8 of the master database name onward are taken as the
            ' product version; a suffix of "710" gives 710 and selects the GEN14MHS branch. A
            ' non-numeric suffix makes CType throw.
            Dim nMaliYil As Integer = CType(Link.Common.Utils.Generics.MasterDbName.Substring(8), Integer)

            Dim v As Object = Nothing
            Dim c As Integer

            'YN7'de artık yılı GEN yerine GEN14MHS tablosunda tutuyor
            If nMaliYil >= 700 Then
                'Select * From GEN14MHS WHERE GenID=20020 AND FieldName='CurrentYil'
                v = ReadGenValue(GenSection.MaliYil, GenFields.MaliYil)
                ' CInt fails if the stored field is empty or non-numeric, and the error propagates
                ' to the caller.
                c = CInt(v)
            Else
                ' Older layout: two characters from offset 7 of record 2470 with record size 128.
                v = ReadGEN(2470, 128, 7, 2)
                Try
                    ' Only the first character's code is used, plus a fixed offset of 1792. If
                    ' ReadGEN returns an empty string, Asc throws, the error is swallowed and c
                    ' stays 0.
                    c = Asc(v.ToString) + 1792
                Catch
                End Try
            End If
            Return c
        End Get
    End Property

    ''' <summary>
    ''' GenID values that pick the GEN14MHS section: the fiscal-year fields live under one ID, the
    ''' tax ID under another.
    ''' </summary>
    Private Enum GenSection
        MaliYil = 20020
        VKN = 20266
    End Enum

    ''' <summary>
    ''' Supported product versions. GetProductIdDocument lists them all, and
    ''' GetLatestElementOfProductId takes the highest one.
    ''' </summary>
    Public Enum YnsVersions
        V630 = 630
        V700 = 700
        V710 = 710
        V720 = 720
        V730 = 730
    End Enum

    ''' <summary>
    ''' Mali yıl başlangıç ayı
    ''' </summary>
    Public Overrides ReadOnly Property MaliYilBaslangicAy As Integer
        Get
            ' Same version test as MaliYil, so both properties always take the same storage
            ' branch.
            Dim nMaliYil As Integer = CInt(Link.Common.Utils.Generics.MasterDbName.Substring(8))
            Dim s As Object = Nothing

            'YN7'de artık yılı GEN yerine GEN14MHS tablosunda tutuyor
            'Select * From GEN14MHS WHERE GenID=20020 AND FieldName='MaliYilBasAyi'
            If nMaliYil >= 700 Then
                ' The start month shares the fiscal-year section and differs only by FieldName.
                s = ReadGenValue(GenSection.MaliYil, GenFields.MaliYilBasAyi)
                Return CInt(s)
            Else
                ' Older layout: two characters at offset 123 of record 59.
                s = ReadGEN(59, 128, 123, 2).ToString()

                ' An empty or non-numeric value falls back to 1 instead of failing.
                If Not IsNumeric(s) Then s = "1"
                Return CInt(s)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Vergi Kimlik Numarasını belirten property
    ''' </summary>
    Public Overrides ReadOnly Property VergiKimlikNumarasi As String
        Get
            Dim VKN As String = Nothing
            ' Values of 700 and above read a named field; lower values read a fixed slice of a
            ' GENMHS record.
            Dim nMaliYil As Integer = CInt(Link.Common.Utils.Generics.MasterDbName.Substring(8))

            'Şirket Vergi Kimlik Nosu için YN700 ve sonrasındaki sürümlerde artık ilgili bilgi, GEN14MHS tablosunda tutulmaktadır.
            'YN7 ile YN6 birbirinden tamamen farklı ortamlardır, bu sebeple YN7, YN6'dan veriyi alırken alan otomatik olarak YN7'ın kendi tablosunda oluşturulmakta, bu durum LS'nin LinkGuiMHS kaynaklı işlemlerinden kaynaklanmaktadır.
            If nMaliYil >= 700 Then
                'Select * From GEN14MHS WHERE GenID=20266 AND FieldName='MukellefVergiKimlikNo' 
                VKN = ReadGenValue(GenSection.VKN, GenFields.VergiKimlikNo).Replace(" ", "")

                ' After spaces are removed, only 10- or 11-character values are accepted; any
                ' other length throws, which the cross-period scans catch and treat as a
                ' non-matching database.
                If VKN.Length < 10 OrElse VKN.Length > 11 Then
                    Throw New Exception("Şirket vergi kimlik no hatalı!")
                End If
            Else
                Try
                    ' SQL SUBSTRING is 1-based, so this takes 11 characters starting at position
                    ' 37 of record 5422. Any query error is ignored and the value stays Nothing.
                    VKN = Dal.ExecuteScalar("SELECT SUBSTRING(GenValue,37,11) AS VergiNo FROM GENMHS WHERE GenRecNo=5422 AND GenRecSize=512")
                Catch
                End Try
            End If

            ' Callers never receive Nothing; a failed or missing read becomes an empty string.
            If VKN Is Nothing Then VKN = String.Empty

            Return VKN
        End Get
    End Property

    ''' <summary>
    ''' Per-instance cache for EBookCurrencyCode; an empty value is treated as not yet loaded, so
    ''' the lookup repeats until it yields text.
    ''' </summary>
    Private _eBookCurrencyCode As String = Nothing
    Public Overrides ReadOnly Property EBookCurrencyCode As String
        Get
            If String.IsNullOrEmpty(_eBookCurrencyCode) Then
                Dim nMaliYil As Integer = CInt(Link.Common.Utils.Generics.MasterDbName.Substring(8))
                If nMaliYil >= 700 Then
                    Dim v As Object = Nothing
                    ' Either of the two field names can match; ExecuteScalar takes the first row's
                    ' value, and ISNULL turns a NULL field into an empty string, which falls back
                    ' to the base value.
                    Dim StrQuery As String = "SELECT ISNULL(FieldValue,'') FROM GEN14MHS WHERE GENId=20015 AND (FieldName='EDefterParaBirimiFlag' OR FieldName='EDefterParaBirimi')"
                    v = Dal.ExecuteScalar(StrQuery)
                    If v Is Nothing OrElse String.IsNullOrEmpty(v.ToString) Then
                        _eBookCurrencyCode = MyBase.EBookCurrencyCode
                    Else
                        _eBookCurrencyCode = v.ToString
                    End If
                Else
                    _eBookCurrencyCode = MyBase.EBookCurrencyCode
                End If
            End If
            Return _eBookCurrencyCode
        End Get
    End Property

    ''' <summary>
    ''' Programı kullanıcının adını döndürür
    ''' </summary>
    Public Overrides ReadOnly Property UserName As String
        Get
            Dim enc As Object
            ' The logged-on Windows account name; it may carry a domain prefix.
            Dim un As String = My.User.Name
            'windows kullanıcı bilgisini localden gelmiş olma ihtimalinden kaynaklı
            'DOMAIN\KULLANICI seklindeki bir kullanıcı bilgisinden kullanıcı adını almak için
            If un.Split("\").Length > 1 Then
                un = un.Split("\")(un.Split("\").Length - 1)
            End If

            ' Single quotes are doubled before the name is placed in the SQL literal.
            enc = Generics.MasterDal.ExecuteScalar("SELECT GUFullName FROM GROUPANDUSERS WHERE GroupOrUser = 'U' AND GUName = '" & un.Replace("'", "''") & "'")
            ' With no matching user row, the highest reference description of type 98 in MHS006 is
            ' returned; ISNULL makes the query fall back to the bare user name when no such row
            ' exists.
            If enc Is Nothing Then Return Dal.ExecuteScalar("SELECT ISNULL(MAX(MHS006_ReferansAciklamasi),'" & un.Replace("'", "''") & "') FROM MHS006 WHERE MHS006_ReferansTuru=98").ToString
            ' Full names are stored encrypted; the key "GUD" feeds the row selection in
            ' DecryptString.
            Return DecryptString("GUD", enc.ToString)
        End Get
    End Property

    Public Overrides ReadOnly Property UserProfile As MembershipProfile.ProfileLevels
        Get
            ' Read-only mode forces the Reader profile on every call, before the cache check, so
            ' no stored level can override it.
            If Defter.RunReadOnly Then _userProfile = MembershipProfile.ProfileLevels.Reader
            ' The profile is looked up once and cached in _userProfile; later calls return the
            ' cached value.
            If _userProfile Is Nothing Then

                'kullanıcı bilgisi DOMAIN\KULLANICI şeklinde gelebileceği için kullanıcı adını ayırıyoruz
                Dim un As String = My.User.Name
                If un.Split("\").Length > 1 Then
                    un = un.Split("\")(un.Split("\").Length - 1)
                End If

                Dim cmm As String = "SELECT EDefterKullaniciSeviyesi FROM GROUPANDUSERS WHERE GroupOrUser='U' AND GUName='" & un.Replace("'", "''") & "'"
                Try
                    _userProfile = Generics.MasterDal.ExecuteScalar(cmm)
                    ' A missing user row or a NULL level defaults to Operator.
                    If _userProfile Is Nothing OrElse _userProfile Is DBNull.Value Then _userProfile = MembershipProfile.ProfileLevels.Operator
                Catch
                    ' Any query failure also defaults to Operator instead of blocking the user.
                    _userProfile = MembershipProfile.ProfileLevels.Operator
                End Try

                ' A Reader level switches the ledger into read-only mode as a side effect, which
                ' the check at the top of this getter then keeps enforcing.
                If _userProfile = MembershipProfile.ProfileLevels.Reader Then
                    Defter.RunReadOnly = True
                ElseIf CInt(_userProfile) = MembershipProfile.ProfileLevels.None Then
                    ' Level None is refused with an exception; the value is already stored in
                    ' _userProfile at this point.
                    Throw New Exception("E-Defter uygulamasına giriş yetkiniz bulunmamaktadır!")
                End If

            End If
            Return _userProfile
        End Get
    End Property

    ''' <summary>
    ''' YN 6 ve 7 lde GEN tablosuna Seek yapmaya yarayan ve var olan bir kayıt aranıyor ve GEN values sütununa atılan değer döndürülür
    ''' </summary>
    ''' <param name="recNo">Okuma işleminin yapılacağı GENRECNO değeri</param>
    ''' <param name="recSize">Okuma işleminin yapılacağı GENRECSİZE değeri</param>
    ''' <param name="recOffset">Okumanın GENVALUE alanından hangi karakterden başlayacağı değeri</param>
    ''' <param name="valueSize">Okuma işleminin yapılacağı GENVALUE uzunluğu</param>
    Private Function ReadGEN(ByVal recNo As Long, ByVal recSize As Integer, ByVal recOffset As Integer, ByVal valueSize As Integer) As Object
        ' Selects a whole fixed-width record by record number and size; the caller slices out the
        ' field.
        Dim str As String = "SELECT GenValue FROM GENMHS WHERE GenRecNo=" & recNo & " AND GenRecSize=" & recSize
        ' DirectCast requires the scalar to be a String or Nothing.
        Dim gV As String = DirectCast(Dal.ExecuteScalar(str), String)
        Dim sV As String = ""
        ' A missing or empty record yields an empty string, which callers must handle; MaliYil and
        ' MaliYilBaslangicAy do.
        If String.IsNullOrEmpty(gV) Then Return ""
        ' Chars is zero-based: an offset of 7 with size 2 copies the characters at indices 7 and
        ' 8.
        For x As Integer = recOffset To recOffset + (valueSize - 1)
            sV &= gV.Chars(x)
        Next
        Return sV
    End Function


    Private Function ReadGenValue(ByVal nSection As Integer, ByVal strEntry As String, Optional ByVal strComp As String = "") As String
        Dim sTable As String = "GEN14MHS"
        Dim strQuery As String
        Dim sValue As String = String.Empty

        ' The field name is quote-escaped and Nothing becomes an empty name; nSection receives the
        ' GenSection value as an integer.
        strQuery = "SELECT FieldValue FROM GEN14MHS WHERE GENId=" & nSection & " AND FieldName='" & If(strEntry, String.Empty).Replace("'", "''") & "'"
        Try
            sValue = Dal.ExecuteScalar(strQuery)
        Catch ex As Exception
            ' Any database error is rethrown with a generic message; an absent row simply returns
            ' Nothing.
            Throw New Exception("GEN tablosundan okuma yapılamadı")
        End Try
        Return sValue
    End Function

    ''' <summary>
    ''' Verilen tarihin ait olduğu mali dönemde DAL döner
    ''' </summary>
    ''' <param name="defaultDal">Tarih kapsamına girmeyen ilk DAL</param>
    Public Overrides Function GetPeriodDal(ByVal tarih As Long, defaultDal As DAL) As DAL
        ' Separate DAL used only to list the company databases.
        Dim tmpDal As New DAL(2, False, False, False)
        Dim conStr As New SqlConnectionStringBuilder(defaultDal.ConnectionString)
        Dim dbName As String
        ' tarih is an OLE Automation date number; only its calendar year is compared.
        Dim year As Integer = Date.FromOADate(tarih).Year
        ' Dal and MuhasebePwd are shared state changed inside the loop; they are saved here so a
        ' miss or an error can put them back.
        Dim oldDal As DAL = Dal
        Dim oldPwd As String = Generics.MuhasebePwd
        Try
            ' Only companies of product MHS are tried, in database-name order, so the first
            ' database whose fiscal year matches wins.
            Dim strCommand As String = "SELECT C.SQLDBName,P.SQLServerName FROM LINKSQLCompanies AS C,LINKSQLParams P WHERE C.SQLDBName=P.SQLDBName AND C.CompanyName <>'' AND Prod='MHS' ORDER BY C.SQLDBName"
            Dim tmpDT As DataTable = tmpDal.ExecuteDataTable(strCommand)
            For Each dr As DataRow In tmpDT.Rows
                dbName = dr.Item("SQLDBName").ToString
                conStr.InitialCatalog = dbName
                conStr.DataSource = dr.Item("SQLServerName").ToString
                conStr.UserID = dbName
                ' The login for each database is derived from its own name.
                conStr.Password = "PSW" & dbName.Substring(3)
                Generics.MuhasebePwd = conStr.Password

                ' Dal is replaced on every pass; after a miss it is restored before returning.
                Dal = New DAL(conStr.ConnectionString, False)
                ' MaliYil reads through Dal, which is why Dal must be replaced before this test.
                ' On a match, the new Dal and password stay in place for the caller.
                If MaliYil = year Then
                    Return Dal
                End If
            Next

            'tarih kapsamına giren şirket yoksa, default DAL'ı dön
            Dal = oldDal
            Generics.MuhasebePwd = oldPwd
            ' No database matched the year: shared state is restored and the caller's default is
            ' returned.
            Return defaultDal
        Catch ex As Exception
            Dal = oldDal
            Generics.MuhasebePwd = oldPwd
            ' Any failure while listing or connecting is handled the same way as no match.
            Return defaultDal
        End Try
    End Function

    ''' <summary>
    ''' YN 6.3 - 7.3 destekli XML'i oluşturur
    ''' </summary>
    Public Overrides Function GetProductIdDocument() As XmlDocument
        ' Enum.GetValues returns the values in ascending order.
        Dim [eNum] As Array = System.Enum.GetValues(GetType(YnsVersions))
        Dim xNode As XmlNode
        Dim outXml As XmlDocument = Generics.LoadSafeXML("<Products></Products>", False)
        For Each ver As Integer In [eNum]
            xNode = outXml.CreateElement("Product")
            ' Each version becomes an ID such as "YNMASTER630".
            AddAttribute(xNode, "ID", "YNMASTER" & ver.ToString)
            ' The display name puts a dot after the first digit, so 630 becomes "6.30".
            AddAttribute(xNode, "Name", ver.ToString.Substring(0, 1) & "." & ver.ToString.Substring(1, 2))
            outXml.DocumentElement.AppendChild(xNode)
        Next
        Return outXml
    End Function

    ''' <summary>
    ''' Desteklenen en güncel yazılım versiyonunu döndürür
    ''' </summary>
    Public Overrides Function GetLatestElementOfProductId() As String
        Dim yV As YnsVersions
        ' The last enum value is the highest, so with the current members the result is V730.
        yV = (From row As YnsVersions In [Enum].GetValues(GetType(YnsVersions))).Last
        Dim pID As String
        ' A leading zero is added: 730 becomes "0730".
        pID = String.Format("0{0}", CInt(yV).ToString)
        Return pID
    End Function

    Public Overrides Function CompanyDataFromPreviousPeriod() As DataRow
        ' The user connection string is the template; only catalog, server and login are replaced
        ' for each database.
        Dim myConStr As New SqlConnectionStringBuilder(Link.Common.Utils.Generics.Config.ConnectionStrings.ConnectionStrings("userconn").ConnectionString)
        Dim dt As DataTable
        Dim prevDR As DataRow = Nothing
        Dim startYear As Long
        Dim dtList As New List(Of DataRow)
        startYear = 0
        ' The caller's connection string is saved so the Finally block can rebuild the shared DAL
        ' whatever happens.
        Dim oldConStr As String = ExtensionObject.Dal.ConnectionString

        Try
            ' The current company's tax ID, read before any swap, is the key for finding its other
            ' periods.
            Dim vkn As String = Me.VergiKimlikNumarasi

            ''#Muhasebe program databace tabloları listesi alınıyor
            Dim sqlCom As String = "SELECT C.CompanyName,C.SQLDBName,P.SQLServerName FROM LINKSQLCompanies AS C,LINKSQLParams P WHERE C.SQLDBName=P.SQLDBName AND C.SQLDBName<>'" & Link.Common.Utils.Generics.DetailDbName & "' AND C.CompanyName <>'' AND Prod='MHS'"
            Dim periodDt As DataTable = MasterDal.ExecuteDataTable(sqlCom)

            For Each dr As DataRow In periodDt.Rows

                myConStr.InitialCatalog = dr("SQLDBName").ToString
                myConStr.DataSource = dr("SQLServerName").ToString
                myConStr.UserID = dr("SQLDBName").ToString
                myConStr.Password = "PSW" & myConStr.UserID.Substring(3)

                ' Replacing ExtensionObject.Dal changes the connection the next property read goes
                ' through.
                ExtensionObject.Dal = New DAL(myConStr.ConnectionString, False)
                Dim spVKN As String
                ' A database whose tax ID cannot be read, or fails the length check, is treated as
                ' not matching.
                Try
                    spVKN = Me.VergiKimlikNumarasi
                Catch
                    spVKN = String.Empty
                End Try

                ' Both conditions are needed: same tax ID, and an entityInformation user table
                ' present in that database.
                If String.Compare(spVKN, vkn) = 0 AndAlso ExtensionObject.Dal.ExecuteScalar("SELECT * FROM sysobjects WHERE xtype='U' AND name='entityInformation'") IsNot Nothing Then
                    dt = ExtensionObject.Dal.ExecuteDataTable("SELECT * FROM entityInformation")
                    If dt.Rows.Count > 0 Then
                        ' Only the first entityInformation row of each matching database is
                        ' collected.
                        dtList.Add(dt.Rows(0))
                        prevDR = dt.Rows(0)
                    End If
                End If

            Next

            ' Keeps the row with the largest fiscalYearStart; because the test is strict, a tie
            ' keeps the earlier row. If every value is 0 or less, the last row collected in the
            ' scan is returned.
            For Each r As DataRow In dtList
                If CLng(r("fiscalYearStart")) > startYear Then
                    prevDR = r
                    startYear = CLng(r("fiscalYearStart"))
                End If
            Next

        Catch

        Finally
            ' Restores the caller's connection, on success and on error.
            ExtensionObject.Dal = New DAL(oldConStr, False)
        End Try

        Return prevDR
    End Function

    Public Overrides Function TasfiyeTarihiGetir(vkn As String) As Defter.glDate
        Dim tmpDal As DAL
        Dim tmpDt As DataTable
        Dim strCommand As String
        Dim tasfiyeTar As Defter.glDate = Nothing

        ' One builder is reused for every database, so each pass overwrites all four connection
        ' fields.
        Dim tmpConStr As New SqlConnectionStringBuilder

        'yeni master tabloda şirketler okunur
        strCommand = "SELECT C.SQLDBName AS VTADI,P.SQLServerName AS SERVERNAME FROM LINKSQLCompanies AS C,LINKSQLParams P WHERE C.SQLDBName=P.SQLDBName AND C.CompanyName <>'' AND Prod='MHS'"
        Try
            tmpDt = Generics.MasterDal.ExecuteDataTable(strCommand)

            For Each dr As DataRow In tmpDt.Rows
                tmpConStr.DataSource = dr("SERVERNAME").ToString
                tmpConStr.InitialCatalog = dr("VTADI").ToString
                tmpConStr.UserID = tmpConStr.InitialCatalog
                tmpConStr.Password = "PSW" & tmpConStr.InitialCatalog.Substring(3)
                ' A one-second timeout keeps the reachability probe short for each unreachable
                ' server.
                tmpConStr.ConnectTimeout = 1

                tmpDal = New DAL(tmpConStr.ConnectionString, False)
                ' Databases that cannot be opened are skipped.
                If Not tmpDal.TestConnection Then Continue For

                ' The real query runs with the master connection's normal timeout, not the short
                ' probe timeout.
                tmpConStr.ConnectTimeout = Generics.MasterDal.Connection.ConnectionTimeout
                tmpDal = New DAL(tmpConStr.ConnectionString, False)
                ' Only entities whose tasfiyeDurumu equals 2 are matched; the tax ID is
                ' quote-escaped and Nothing becomes empty.
                strCommand = String.Format("SELECT tasfiyeTarihi FROM entityInformation WHERE entityIdentifier='{0}' AND tasfiyeDurumu={1}", If(vkn, String.Empty).Replace("'", "''"), 2)
                Try
                    tmpDt = tmpDal.ExecuteDataTable(strCommand)

                    ' A stored date of 0 or less counts as no date, and the search continues.
                    If tmpDt.Rows.Count > 0 AndAlso CLng(tmpDt.Rows(0)("tasfiyeTarihi")) > 0 Then
                        tasfiyeTar = New Defter.glDate(CLng(tmpDt.Rows(0)("tasfiyeTarihi")))
                        ' The first database with a positive date ends the search; database order
                        ' therefore decides which date is returned.
                        Exit For
                    End If
                Catch

                End Try
            Next
        Catch

        End Try

        ' Nothing when no database holds a positive date or when the company list cannot be read.
        Return tasfiyeTar
    End Function
    Public Overrides Function GeneralDefinitionDataFromPreviousPeriod() As DataTable
        Dim myConStr As New SqlConnectionStringBuilder(Link.Common.Utils.Generics.Config.ConnectionStrings.ConnectionStrings("userconn").ConnectionString)
        Dim dt As DataTable = Nothing
        Dim startYear As Long
        ' Maps fiscalYearStart to the connection string of the database it came from.
        Dim yearCount As New Dictionary(Of Integer, String)
        startYear = 0
        Dim oldConStr As String = ExtensionObject.Dal.ConnectionString
        Try
            Dim vkn As String = Me.VergiKimlikNumarasi

            ''#Muhasebe program databace tabloları listesi alınıyor
            Dim sqlCom As String = "SELECT C.CompanyName,C.SQLDBName,P.SQLServerName FROM LINKSQLCompanies AS C,LINKSQLParams P WHERE C.SQLDBName=P.SQLDBName AND C.SQLDBName<>'" & Link.Common.Utils.Generics.DetailDbName & "' AND C.CompanyName <>'' AND Prod='MHS'"
            Dim periodDt As DataTable = MasterDal.ExecuteDataTable(sqlCom)

            For Each dr As DataRow In periodDt.Rows
                myConStr.InitialCatalog = dr("SQLDBName").ToString
                myConStr.DataSource = dr("SQLServerName").ToString
                myConStr.UserID = dr("SQLDBName").ToString
                myConStr.Password = "PSW" & myConStr.UserID.Substring(3)

                ExtensionObject.Dal = New DAL(myConStr.ConnectionString, False)
                Dim spVKN As String
                Try
                    spVKN = Me.VergiKimlikNumarasi
                Catch
                    spVKN = String.Empty
                End Try

                If String.Compare(spVKN, vkn) = 0 AndAlso ExtensionObject.Dal.ExecuteScalar("SELECT * FROM sysobjects WHERE xtype='U' AND name='entityInformation'") IsNot Nothing Then
                    Dim pDt As DataTable = ExtensionObject.Dal.ExecuteDataTable("SELECT * FROM entityInformation")
                    ' Only a row that raises the running maximum is recorded, so startYear ends as
                    ' the largest year and always exists as a key.
                    If pDt.Rows.Count > 0 AndAlso CLng(pDt.Rows(0)("fiscalYearStart")) > startYear Then
                        startYear = CLng(pDt.Rows(0)("fiscalYearStart"))
                        yearCount(startYear) = myConStr.ConnectionString
                    End If
                End If

            Next
            If yearCount.Count > 0 Then
                ' Opens the period with the latest fiscal start and reads its General section
                ' settings.
                ExtensionObject.Dal = New DAL(yearCount.Item(startYear), False)
                dt = ExtensionObject.Dal.ExecuteDataTable("SELECT * FROM SIN WHERE SSection='General'")
            End If

        Catch

        Finally
            ' Rebuilds the caller's DAL from the saved string on both success and error.
            ExtensionObject.Dal = New DAL(oldConStr, False)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Yetki yönetim tablosundan kullanıcı listesini alır.
    ''' </summary>
    Public Overrides Function GetUserList() As DataTable
        Dim str As String = String.Empty
        Dim dt As DataTable = Nothing
        ' NOLOCK reads without waiting on locks held by other sessions.
        str &= "SELECT GUName AS KullaniciKodu,EDefterKullaniciSeviyesi AS EDefterKullaniciSeviyesi FROM GROUPANDUSERS WITH (NOLOCK)"
        str &= vbCrLf & "WHERE 1=1"
        str &= vbCrLf & "AND GroupOrUser=@KullaniciGrubu "
        ' Returns only users whose level is 0 through 3, supplied as four separate parameters.
        str &= vbCrLf & "AND EDefterKullaniciSeviyesi IN (@EDefterKullaniciSeviyesi_0,@EDefterKullaniciSeviyesi_1,@EDefterKullaniciSeviyesi_2,@EDefterKullaniciSeviyesi_3)"

        Try
            ' Parameters are set on the shared helper by name and are read by the following
            ' ExecuteDataTable call.
            Generics.MasterDal_Helper.Parameters("KullaniciGrubu") = "U"
            Generics.MasterDal_Helper.Parameters("EDefterKullaniciSeviyesi_0") = 0
            Generics.MasterDal_Helper.Parameters("EDefterKullaniciSeviyesi_1") = 1
            Generics.MasterDal_Helper.Parameters("EDefterKullaniciSeviyesi_2") = 2
            Generics.MasterDal_Helper.Parameters("EDefterKullaniciSeviyesi_3") = 3
            dt = Generics.MasterDal_Helper.ExecuteDataTable(str, "")
        Catch
            ' On failure the shared parameter set is emptied and Nothing is returned.
            Generics.MasterDal_Helper.Parameters.Clear()
            dt = Nothing
        End Try

        Return dt
    End Function

#Region "Public Methods Created for internal use"

    ''' <summary>
    ''' Decodes a string produced by the matching table cipher; characters not found in the selected
    ''' table row pass through unchanged, and an empty input returns an empty string.
    ''' </summary>
    Public Shared Function DecryptString(ByVal sKey As String, ByVal sDString As String) As String
        ' Bu fonksiyon kendisine gelen stringi
        ' sKey parametresine göre şifre çözme
        ' işlemine sokar ve geriye çözülmüş
        ' string değeri yollar.
        ' yerel değişkenler
        Dim nI As Integer               ' Sayaç
        Dim nIndex1 As Integer          ' index1 değeri
        Dim nIndex2 As Integer          ' index2 değeri
        Dim nTmpIndex As Integer        ' geçici index değeri
        Dim nKeyValSum As Integer       ' key toplamı değeri
        Dim sDChar As String            ' değeri bulunacak karakter
        Dim sResultStr As String        ' döndürülecek string değer
        ' Değişkenleri ilklendiriliyor
        sResultStr = ""
        sDChar = ""
        nIndex2 = 0
        nKeyValSum = 0
        nIndex1 = 0
        nTmpIndex = 0
        nI = 0
        ' kendisine gelen veriyi kontrol ediyoruz
        If (Len(sDString) = 0) Then
            Return sResultStr
        End If
        ' şifreleme dizisi yoksa hazırlıyoruz
        If (Not m_bCharArrsExist) Then
            ' The tables are built only on the first call; later calls reuse the shared arrays.
            MakeArray()
        End If
        ' sKey karakterlerinin kodlarını topluyoruz
        For nI = 1 To Len(sKey)
            ' The row depends on the key's character codes and on the ciphertext length, so the
            ' same key selects different rows for inputs of different lengths.
            nKeyValSum = nKeyValSum + AscW(Mid(sKey, nI, 1))
        Next
        ' toplama şifreli stringin uzunluğunu ekliyoruz
        nKeyValSum = nKeyValSum + Len(sDString)
        ' toplamın dizi boyuna göre modundan satır index'ini buluyoruz
        nIndex1 = nKeyValSum Mod CONST_ARRAYS_BOUND
        ' Gives a row from 1 to 75. Example: key codes summing to 200 with a 5-character input
        ' give 205 Mod 75 = 55, which selects row 56.
        nIndex1 = nIndex1 + 1
        ' sDString değerindeki karakterleri tek tek tarayıp
        ' her biri için orjinal karakteri buluyoruz
        For nI = 1 To Len(sDString)
            ' sDChar değerine sDString değerinden bir karakter atıyoruz
            sDChar = Mid(sDString, nI, 1)
            ' m_nEDArr değişkeninde nIndex1 değerine karşı gelen satırda
            ' sDChar değerini aratıyoruz
            nIndex2 = GetSecondIndexNumberFromEDArr(nIndex1, sDChar)
            ' eğer bulunamazsa nIndex2 = 0 olur
            If (nIndex2 > 0) Then
                ' bulunan index'ten karakterin sırasını çıkararak kaymayı geri alıyoruz
                nTmpIndex = nIndex2 - nI
                ' fark 0 veya 0'dan küçükse dizi boyunu ekleyerek başa sarıyoruz
                If (nTmpIndex <= 0) Then
                    ' Wraps once around the alphabet: a match in column 1 for the 2nd character
                    ' gives 1 - 2 = -1, which becomes 74.
                    nTmpIndex = CONST_ARRAYS_BOUND + nTmpIndex
                End If
                ' bulunan index'e karşı gelen orjinal karakteri ekliyoruz
                sResultStr = sResultStr & Chr(m_nEncArr(nTmpIndex))
            Else
                ' şifre tablosunda olmayan karakter olduğu gibi ekleniyor
                sResultStr = sResultStr & sDChar
            End If
        Next
        ' şifresi çözülmüş değer döndürülüyor
        Return sResultStr
    End Function

    ''' <summary>
    ''' Builds m_nEDArr so that row r is m_nDecArr rotated left by r - 1; row 3, for example, holds
    ''' entries 3 to 75 followed by 1 and 2.
    ''' </summary>
    Private Shared Sub MakeArray()
        ' bu fonksiyon şifre çözmek için gerekli olan
        ' m_nEDArr dizisini oluşturur.
        ' her satır m_nDecArr dizisinin, satır numarası kadar
        ' kaydırılmış halidir; dizi sonuna gelindiğinde başa dönülür.
        Dim nI As Integer
        Dim nTmp As Integer
        Dim nJ As Integer
        ' Both base arrays must be filled before the rotation copies from them.
        FillEncArr()
        FillDecArr()
        ' satırları geziyoruz
        For nI = 1 To CONST_ARRAYS_BOUND
            ' her satır, satır numarasındaki elemandan başlar
            nTmp = nI
            nJ = 1
            ' Fills exactly CONST_ARRAYS_BOUND columns per row.
            Do While nJ <> CONST_ARRAYS_BOUND + 1
                ' her bir sütun değerini n. satıra aktarıyoruz
                m_nEDArr(nI, nJ) = m_nDecArr(nTmp)
                nJ = nJ + 1
                nTmp = nTmp + 1
                ' dizi sonuna gelindiyse baştan devam edilir
                If (nTmp = CONST_ARRAYS_BOUND + 1) Then
                    ' Wraps the source index back to 1, never to the unused slot 0.
                    nTmp = 1
                End If
            Loop
        Next
        ' The flag is set only after every row is complete.
        m_bCharArrsExist = True
    End Sub

    ''' <summary>
    ''' Fills indices 1 to 75 from three consecutive runs and twelve single values; index 0 is left
    ''' at 0.
    ''' </summary>
    Private Shared Sub FillEncArr()
        ' bu fonksiyon çözülmüş karakterlerin
        ' kodlarını tutan m_nEncArr değişkenini doldurur
        Dim nI As Integer
        For nI = 1 To 10
            m_nEncArr(nI) = 47 + nI
        Next
        For nI = 11 To 37
            m_nEncArr(nI) = 53 + nI
        Next
        For nI = 38 To 63
            m_nEncArr(nI) = 59 + nI
        Next
        m_nEncArr(64) = 199
        m_nEncArr(65) = 208
        m_nEncArr(66) = 214
        m_nEncArr(67) = 220
        m_nEncArr(68) = 221
        m_nEncArr(69) = 222
        m_nEncArr(70) = 231
        m_nEncArr(71) = 240
        m_nEncArr(72) = 246
        m_nEncArr(73) = 252
        m_nEncArr(74) = 253
        m_nEncArr(75) = 254
    End Sub

    ''' <summary>
    ''' Fills indices 1 to 75; MakeArray rotates these into every row of m_nEDArr.
    ''' </summary>
    Private Shared Sub FillDecArr()
        ' bu fonksiyon şifreli karakterlerin
        ' kodlarını tutan m_nDecArr değişkenini doldurur
        m_nDecArr(1) = 128
        m_nDecArr(2) = 131
        m_nDecArr(3) = 134
        m_nDecArr(4) = 135
        m_nDecArr(5) = 138
        m_nDecArr(6) = 140
        m_nDecArr(7) = 153
        m_nDecArr(8) = 154
        m_nDecArr(9) = 156
        m_nDecArr(10) = 159
        m_nDecArr(11) = 162
        m_nDecArr(12) = 163
        m_nDecArr(13) = 164
        m_nDecArr(14) = 165
        m_nDecArr(15) = 167
        m_nDecArr(16) = 169
        m_nDecArr(17) = 172
        m_nDecArr(18) = 174
        m_nDecArr(19) = 176
        m_nDecArr(20) = 181
        m_nDecArr(21) = 185
        m_nDecArr(22) = 186
        m_nDecArr(23) = 187
        m_nDecArr(24) = 191
        m_nDecArr(25) = 192
        m_nDecArr(26) = 193
        m_nDecArr(27) = 194
        m_nDecArr(28) = 195
        m_nDecArr(29) = 196
        m_nDecArr(30) = 197
        m_nDecArr(31) = 198
        m_nDecArr(32) = 200
        m_nDecArr(33) = 201
        m_nDecArr(34) = 202
        m_nDecArr(35) = 203
        m_nDecArr(36) = 204
        m_nDecArr(37) = 205
        m_nDecArr(38) = 206
        m_nDecArr(39) = 207
        m_nDecArr(40) = 209
        m_nDecArr(41) = 210
        m_nDecArr(42) = 211
        m_nDecArr(43) = 212
        m_nDecArr(44) = 214
        m_nDecArr(45) = 215
        m_nDecArr(46) = 216
        m_nDecArr(47) = 217
        m_nDecArr(48) = 218
        m_nDecArr(49) = 219
        m_nDecArr(50) = 223
        m_nDecArr(51) = 224
        m_nDecArr(52) = 225
        m_nDecArr(53) = 226
        m_nDecArr(54) = 227
        m_nDecArr(55) = 228
        m_nDecArr(56) = 229
        m_nDecArr(57) = 230
        m_nDecArr(58) = 232
        m_nDecArr(59) = 233
        m_nDecArr(60) = 234
        m_nDecArr(61) = 235
        m_nDecArr(62) = 236
        m_nDecArr(63) = 237
        m_nDecArr(64) = 238
        m_nDecArr(65) = 239
        m_nDecArr(66) = 241
        m_nDecArr(67) = 242
        m_nDecArr(68) = 243
        m_nDecArr(69) = 244
        m_nDecArr(70) = 245
        m_nDecArr(71) = 248
        m_nDecArr(72) = 249
        m_nDecArr(73) = 250
        m_nDecArr(74) = 251
        m_nDecArr(75) = 255
    End Sub

    ''' <summary>
    ''' Scans the chosen row for a cell whose character equals sDChar and returns the first matching
    ''' column from 1 to 75, or 0 if none matches; DecryptString copies unmatched characters
    ''' unchanged.
    ''' </summary>
    Private Shared Function GetSecondIndexNumberFromEDArr(ByVal nIndex1 As Integer, ByVal sDChar As String) As Integer
        ' Bu fonksiyon nIndex1 değerine göre bulunduğu satırda
        ' sDChar değerini arayan bir fonksiyondur, ikinci index değerini tespit eder
        Dim nI As Integer
        For nI = 1 To 75
            ' Cells hold character codes, so each code is turned into a character before the
            ' comparison.
            If Chr(m_nEDArr(nIndex1, nI)) = sDChar Then
                Return nI
            End If
        Next
        Return 0
    End Function

#End Region

End Class
