' The cloud copy of the archived books: the chosen service (CloudType, 0 none; 5 the storage service
' spoken to through SoapApi5 at appSettings CloudServiceAddress) and its account, kept in the master
' SIN table (section Cloud). A file is kept there under its last four path parts (VKN, fiscal year,
' month, name), as the archive folders hold it.
Public Class Cloud

    ''' <summary>
    ''' Filled only by CloudUsageStats. The MB figures come from the service, and each GB figure is
    ''' its MB figure divided by 1024 and floored, so 1536 MB shows as 1 GB.
    ''' </summary>
    Public Class QuotaUsageStats
        Public CapacityInGB As Decimal
        Public CapacityInMB As Decimal
        Public UsageInGB As Decimal
        Public UsageInMB As Decimal
        Public RemainingInMB As Decimal

        Public ReadOnly Property StatString As String
            Get
                ' Uses only the MB figures, formatted with N0 in the current culture. For example,
                ' usage 1536 and capacity 10240 give "1,536 MB / 10,240 MB" under an English
                ' culture.
                Return UsageInMB.ToString("N0") & " MB / " & CapacityInMB.ToString("N0") & " MB"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Filled from SIN on the first read of CloudType and kept for the rest of the process; only
    ''' the CloudType setter changes it afterwards, so a later change to the SIN row is not seen
    ''' here.
    ''' </summary>
    Private Shared _cloudType As Integer?

    ''' <summary>
    ''' A missing row, a NULL value and any database error all come back as "", so callers cannot
    ''' tell an unset entry from a failed read.
    ''' </summary>
    Private Shared Function GetValue(ByVal entry As String) As String
        Dim h As New DALHelper(Generics.MasterDal)
        h.Parameters("SSection") = "Cloud"
        h.Parameters("SEntry") = entry
        Try
            Dim v = h.ExecuteScalar("SELECT SValue FROM SIN WHERE SSection=@SSection AND SEntry=@SEntry")
            Return If(v Is Nothing OrElse v Is DBNull.Value, "", v.ToString)
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Tries an update first and inserts only when no row matched. The insert query from
    ''' Generics.GetInsertQueryForSIN runs on the same helper, so any of the three parameters its
    ''' SQL names are supplied.
    ''' </summary>
    Private Shared Sub SetValue(ByVal entry As String, ByVal value As String)
        Dim h As New DALHelper(Generics.MasterDal)
        h.Parameters("SSection") = "Cloud"
        h.Parameters("SEntry") = entry
        h.Parameters("SValue") = value
        If h.ExecuteNonQuery("UPDATE SIN SET SValue=@SValue WHERE SSection=@SSection AND SEntry=@SEntry") = 0 Then
            h.ExecuteNonQuery(Generics.GetInsertQueryForSIN())
        End If
    End Sub

    ' The chosen service; with save True a new value is also written to SIN.
    Public Shared Property CloudType(ByVal save As Boolean) As Integer
        Get
            ' An empty or non-numeric stored value counts as 0, which turns the cloud off.
            If Not _cloudType.HasValue Then
                Dim v = GetValue("CloudType")
                _cloudType = If(IsNumeric(v), CInt(v), 0)
            End If
            Return _cloudType.Value
        End Get
        Set(value As Integer)
            ' The cache changes even when save is False, so the new type holds for this process
            ' without being written.
            _cloudType = value
            If save Then SetValue("CloudType", value.ToString)
        End Set
    End Property

    Public Shared ReadOnly Property UseCloud As Boolean
        Get
            ' Any non-zero type counts as in use, not only 5.
            Return CloudType(False) <> 0
        End Get
    End Property

    Public Shared Property CompanyCode As String
        Get
            ' Not cached: each read of the account fields is a fresh SIN query.
            Return GetValue("CompanyCode")
        End Get
        Set(value As String)
            SetValue("CompanyCode", value)
        End Set
    End Property

    Public Shared Property UserName As String
        Get
            Return GetValue("UserName")
        End Get
        Set(value As String)
            SetValue("UserName", value)
        End Set
    End Property

    Public Shared Property Padw As String
        Get
            Return GetValue("Padw")
        End Get
        Set(value As String)
            SetValue("Padw", value)
        End Set
    End Property

    ' Which account fields the chosen service needs (Must) or has none of (None).
    Public Shared ReadOnly Property CompanyCodeMust As Boolean
        Get
            Return UseCloud
        End Get
    End Property

    Public Shared ReadOnly Property CompanyCodeNone As Boolean
        Get
            Return Not UseCloud
        End Get
    End Property

    Public Shared ReadOnly Property UserNameMust As Boolean
        Get
            Return UseCloud
        End Get
    End Property

    Public Shared ReadOnly Property UserNameNone As Boolean
        Get
            Return Not UseCloud
        End Get
    End Property

    Public Shared ReadOnly Property PadwMust As Boolean
        Get
            Return UseCloud
        End Get
    End Property

    Public Shared Function PadwNone() As Boolean
        ' A function rather than a property, but it gives the same value as the other None flags.
        Return Not UseCloud
    End Function

    Public Shared ReadOnly Property SupportsDownload As Boolean
        Get
            Return UseCloud
        End Get
    End Property

    Public Shared ReadOnly Property SupportsStats As Boolean
        Get
            Return UseCloud
        End Get
    End Property

    ' The services offered: type, name and image (none; blank).
    Public Shared Function LoadCloudAPI_Members() As DataTable
        Dim dt As New DataTable("CloudAPI")
        dt.Columns.Add("CloudType", GetType(Integer))
        dt.Columns.Add("CloudDescription", GetType(String))
        dt.Columns.Add("CloudImage", GetType(Object))
        ' Rows given two values leave CloudImage null. The type numbers are the ones the CloudType
        ' property stores, and 0 makes UseCloud False.
        dt.Rows.Add(0, "Kullanılmıyor")
        dt.Rows.Add(5, "e-Defter Saklama (SOAP)")
        Return dt
    End Function

    Public Shared Function InitializeCloud(ByRef message As String) As Boolean
        ' With the cloud off it succeeds without checking anything. Otherwise company code, user
        ' name and the address must be non-empty; the password is not checked. message is set only
        ' on failure.
        If Not UseCloud Then Return True
        If CompanyCode = "" OrElse UserName = "" Then
            message = "Yedekleme hesabının kurum kodu ve kullanıcı adı tanımlanmamış."
            Return False
        End If
        If ServiceAddress = "" Then
            message = "App.config appSettings CloudServiceAddress tanımlanmamış."
            Return False
        End If
        Return True
    End Function

    Public Shared Function TestCloud(ByRef message As String) As Boolean
        If Not InitializeCloud(message) Then Return False
        Try
            ' The result text is ignored: only a fault, a network error or a failed setup check
            ' makes the test fail, and its message is returned.
            Api.Call("Test")
            Return True
        Catch ex As Exception
            message = ex.Message
            Return False
        End Try
    End Function

    Public Shared Function CloudUsageStats(ByVal folder As String) As QuotaUsageStats
        ' The Quota result is read as two space-separated numbers, capacity then usage, in MB. For
        ' example, "10240 2600" gives capacity 10 GB, usage 2 GB (2600/1024 = 2.54, floored) and
        ' 7640 MB remaining.
        Dim v = Api.Call("Quota").Split(" "c)
        Dim s As New QuotaUsageStats With {.CapacityInMB = CDec(v(0)), .UsageInMB = CDec(v(1))}
        s.CapacityInGB = Math.Floor(s.CapacityInMB / 1024)
        s.UsageInGB = Math.Floor(s.UsageInMB / 1024)
        s.RemainingInMB = s.CapacityInMB - s.UsageInMB
        Return s
    End Function

    Public Shared Function DeleteEDefterFileFromCloud(ByVal fileName As String, ByVal archiveOnDelete As Boolean, ByRef errorMessage As String) As Boolean
        Try
            ' Any error, including the setup checks in Api, comes back as False with errorMessage
            ' set instead of being thrown. archiveOnDelete is sent as "true" or "false".
            Api.Call("Delete", "path", CloudPath(fileName), "archive", archiveOnDelete.ToString.ToLowerInvariant)
            Return True
        Catch ex As Exception
            errorMessage = ex.Message
            Return False
        End Try
    End Function

    Friend Shared Sub Upload(ByVal fileName As String)
        ' Reads the whole file into memory and sends it base64-encoded in the request. Errors
        ' propagate: SendToCloud catches them, LateSendEBookFilesToCloud does not.
        Api.Call("Upload", "path", CloudPath(fileName), "data", Convert.ToBase64String(IO.File.ReadAllBytes(fileName)))
    End Sub

    Friend Shared Sub Download(ByVal fileName As String)
        ' The result text is the file's content in base64; the local file is written, replacing
        ' any existing one, only after the call returns.
        IO.File.WriteAllBytes(fileName, Convert.FromBase64String(Api.Call("Download", "path", CloudPath(fileName))))
    End Sub

    Friend Shared Sub Move(ByVal source As String, ByVal target As String, ByVal overwrite As Boolean)
        ' Both paths go through CloudPath, so only their last four parts reach the service.
        Api.Call("Move", "source", CloudPath(source), "target", CloudPath(target), "overwrite", overwrite.ToString.ToLowerInvariant)
    End Sub

    ' VKN/fiscal year/month/name of an archive file.
    Friend Shared Function CloudPath(ByVal fileName As String) As String
        ' Doubled separators leave no empty parts. For example, "D:\Arsiv\V\Y\M\book.zip" gives
        ' "V/Y/M/book.zip", and a path with fewer than four parts is kept whole: "a\b.zip" gives
        ' "a/b.zip".
        Dim parts = fileName.Split({"\"c, "/"c}, StringSplitOptions.RemoveEmptyEntries)
        Return String.Join("/", parts.Skip(Math.Max(0, parts.Length - 4)))
    End Function

    Private Shared ReadOnly Property ServiceAddress As String
        Get
            Dim node = Link.Common.Utils.Generics.Config.AppSettings.Settings.Item("CloudServiceAddress")
            ' A missing key yields "", which InitializeCloud reports as not configured.
            Return If(node Is Nothing, "", node.Value)
        End Get
    End Property

    Private Shared ReadOnly Property Api As SoapApi5
        Get
            Dim message = ""
            If Not UseCloud Then Throw New DefterException(DefterException.ErrorType.ArsivlemeHatasi, "Yedekleme hesabı tanımlanmamış.")
            If Not InitializeCloud(message) Then Throw New DefterException(DefterException.ErrorType.ArsivlemeHatasi, message)
            ' A new client on each use, built from a fresh SIN read of the account. Every cloud
            ' operation therefore first passes the setup checks and throws ArsivlemeHatasi when
            ' they fail.
            Return New SoapApi5(ServiceAddress, CompanyCode, UserName, Padw)
        End Get
    End Property

    ' The storage service's SOAP 1.1 client: one operation a call, the account in every request.
    Public Class SoapApi5
        ''' <summary>
        ''' Namespace of the operation element and its parameter elements, and the prefix of the
        ''' SOAPAction header.
        ''' </summary>
        Private Const NS As String = "urn:edefter:cloud"
        Private ReadOnly _address, _company, _user, _password As String

        Public Sub New(ByVal address As String, ByVal company As String, ByVal user As String, ByVal password As String)
            _address = address : _company = company : _user = user : _password = password
        End Sub

        ' Sends the operation with its name/value pairs and returns its result; a SOAP fault throws.
        Public Function [Call](ByVal operation As String, ByVal ParamArray args As String()) As String
            Dim x As New Xml.XmlDocument
            Dim env = x.AppendChild(x.CreateElement("soap", "Envelope", Encoding.SoapNS))
            Dim op = env.AppendChild(x.CreateElement("soap", "Body", Encoding.SoapNS)).AppendChild(x.CreateElement(operation, NS))
            ' The account fields come first, then the caller's name/value pairs. Because the loop
            ' steps by two to Length-2, an odd trailing argument is dropped. For example, ("path",
            ' "V/Y/M/b.zip") yields company, user, password and path elements.
            Dim values = {"company", _company, "user", _user, "password", _password}.Concat(args).ToArray
            For i = 0 To values.Length - 2 Step 2
                ' InnerText escapes XML special characters in the values.
                op.AppendChild(x.CreateElement(values(i), NS)).InnerText = values(i + 1)
            Next
            ' With no resolver, external references in the answer are not fetched while it is
            ' parsed.
            Dim answer As New Xml.XmlDocument With {.XmlResolver = Nothing}
            Using wc As New Net.WebClient
                wc.Headers(Net.HttpRequestHeader.ContentType) = "text/xml; charset=utf-8"
                wc.Headers("SOAPAction") = NS & "/" & operation
                Try
                    answer.LoadXml(Encoding.Text.GetString(wc.UploadData(_address, "POST", Encoding.Text.GetBytes(x.OuterXml))))
                Catch ex As Net.WebException When ex.Response IsNot Nothing
                    Using r As New IO.StreamReader(ex.Response.GetResponseStream, Encoding.Text)
                        answer.LoadXml(r.ReadToEnd)
                    End Using
                End Try
            End Using
            ' Matched by qualified name; SOAP 1.1 faults normally carry faultstring unprefixed.
            Dim fault = answer.GetElementsByTagName("faultstring")
            If fault.Count > 0 Then Throw New DefterException(DefterException.ErrorType.ArsivlemeHatasi, fault(0).InnerText)
            ' The result is the text of the first element named result anywhere in the answer.
            Return answer.GetElementsByTagName("result")(0).InnerText
        End Function
    End Class

    ' The text encoding and namespace of the service's messages.
    Public Class Encoding
        Public Const SoapNS As String = "http://schemas.xmlsoap.org/soap/envelope/"
        ''' <summary>
        ''' Encodes each request and decodes each answer.
        ''' </summary>
        Public Shared ReadOnly Text As System.Text.Encoding = New System.Text.UTF8Encoding(False)
    End Class

    ' The web addresses (host[:port]) the service talks to.
    Public Shared Function IzinVerilecekWebServisAdresleri() As List(Of String)
        Dim l As New List(Of String)
        Dim u As Uri = Nothing
        ' An absolute address without a port gets its scheme's default, so an https address yields
        ' port 443. A missing or relative address gives an empty list.
        If Uri.TryCreate(ServiceAddress, UriKind.Absolute, u) Then l.Add(u.Host & ":" & u.Port)
        Return l
    End Function

End Class
