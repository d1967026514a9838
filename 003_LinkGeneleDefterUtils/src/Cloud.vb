' The cloud copy of the archived books: the chosen service (CloudType, 0 none) and its account,
' kept in the master SIN table (section Cloud). The transfers themselves belong to issue 14.
Public Class Cloud

    Public Class QuotaUsageStats
        Public CapacityInGB As Decimal
        Public CapacityInMB As Decimal
        Public UsageInGB As Decimal
        Public UsageInMB As Decimal
        Public RemainingInMB As Decimal

        Public ReadOnly Property StatString As String
            Get
                Return UsageInMB.ToString("N0") & " MB / " & CapacityInMB.ToString("N0") & " MB"
            End Get
        End Property
    End Class

    Private Shared _cloudType As Integer?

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
            If Not _cloudType.HasValue Then
                Dim v = GetValue("CloudType")
                _cloudType = If(IsNumeric(v), CInt(v), 0)
            End If
            Return _cloudType.Value
        End Get
        Set(value As Integer)
            _cloudType = value
            If save Then SetValue("CloudType", value.ToString)
        End Set
    End Property

    Public Shared ReadOnly Property UseCloud As Boolean
        Get
            Return CloudType(False) <> 0
        End Get
    End Property

    Public Shared Property CompanyCode As String
        Get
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

    ' The services offered: ID and name.
    Public Shared Function LoadCloudAPI_Members() As DataTable
        Dim dt As New DataTable("CloudAPI")
        dt.Columns.Add("ID", GetType(Integer))
        dt.Columns.Add("Name", GetType(String))
        dt.Rows.Add(0, "Kullanılmıyor")
        Return dt
    End Function

    Public Shared Function InitializeCloud(ByRef message As String) As Boolean
        If Not UseCloud Then Return True
        Throw New NotImplementedException()
    End Function

    Public Shared Function TestCloud(ByRef message As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Shared Function CloudUsageStats(ByVal folder As String) As QuotaUsageStats
        Throw New NotImplementedException()
    End Function

    Public Shared Function DeleteEDefterFileFromCloud(ByVal fileName As String, ByVal archiveOnDelete As Boolean, ByRef errorMessage As String) As Boolean
        Throw New NotImplementedException()
    End Function

    ' The web addresses (host[:port]) the service talks to.
    Public Shared Function IzinVerilecekWebServisAdresleri() As List(Of String)
        Return New List(Of String)
    End Function

End Class
