Imports System.IO
Imports System.Net
Imports Link.Genel.Signature

' The GİB e-Defter service client for one taxpayer (VKN), signing with the smart card PIN.
' The service's address is appSettings GIBServiceAddress, its test service's GIBTestServiceAddress
' (used for the test taxpayers and e-signature cards). Packages are named by their zip file:
'   POST berat?vkn=&name=  sends a zip of berats; durum?vkn=&name= its status; indir?vkn=&name= the
'   zip of the berats GİB signed (GIB-<name>); paketler?vkn=&donem=yyyyMM the packages of a month.
' Every answer is <durum paketKimligi durumKodu durumAciklama/>, durumKodu 0 approved, 2 refused,
' -1 no such package.
Public Class WebService

    Public Delegate Sub ProcessFinishedDelegate(ByVal sender As DataRow, ByVal completed As Boolean)

    Public Const DurumOnaylandi As Integer = 0
    Public Const DurumReddedildi As Integer = 2
    Public Const DurumBulunamadi As Integer = -1

    Private ReadOnly _vkn As String
    Private ReadOnly _pin As String
    Private ReadOnly _finished As ProcessFinishedDelegate
    Private ReadOnly _test As Boolean

    Public Sub New(ByVal vkn As String, ByVal smartCardPin As String, ByVal finished As ProcessFinishedDelegate)
        Me.New(vkn, smartCardPin, IsTestTaxpayer(vkn))
        _finished = finished
    End Sub

    Friend Sub New(ByVal vkn As String, ByVal smartCardPin As String, ByVal test As Boolean)
        _vkn = If(vkn, "").Trim
        _pin = smartCardPin
        _test = test
    End Sub

    ' GİB's test service serves the test tax numbers and e-signature (EIMZA) cards.
    Public Shared Function IsTestTaxpayer(ByVal vkn As String) As Boolean
        Return vkn = "1234567895" OrElse vkn = "1234567801" OrElse SignatureHelper.CardType = KeyOrSmartCardSignManager.KeyCardType.EIMZA
    End Function

    Private ReadOnly Property Address As String
        Get
            Dim key = If(_test, "GIBTestServiceAddress", "GIBServiceAddress")
            Dim node = Link.Common.Utils.Generics.Config.AppSettings.Settings.Item(key)
            If node Is Nothing OrElse String.IsNullOrWhiteSpace(node.Value) Then
                Throw New DefterException(DefterException.ErrorType.E_MISSING_EDEFTER_SERVICE_CONFIG, "App Config - Appsettings bölümünde GİB e-Defter servis adresi (" & key & ") tanımlanmamış!")
            End If
            Return node.Value.TrimEnd("/"c) & "/"
        End Get
    End Property

    Private Function Url(ByVal operation As String, ByVal name As String, ByVal value As String) As String
        Return Address & operation & "?vkn=" & Uri.EscapeDataString(_vkn) & "&" & name & "=" & Uri.EscapeDataString(value)
    End Function

    Private Shared Function ToDurum(ByVal x As XElement) As Defter.BeratDurumGIB
        Return New Defter.BeratDurumGIB With {.PaketKimligi = x.@paketKimligi, .DurumKodu = CInt(x.@durumKodu), .DurumAciklama = x.@durumAciklama}
    End Function

    Private Function Call_(ByVal address As String, Optional ByVal body As Byte() = Nothing) As XElement
        Using wc As New WebClient With {.Encoding = Text.Encoding.UTF8}
            Try
                If body Is Nothing Then Return XElement.Parse(wc.DownloadString(address))
                Return XElement.Parse(Text.Encoding.UTF8.GetString(wc.UploadData(address, "POST", body)))
            Catch ex As WebException When ex.Response Is Nothing
                Throw New DefterException(DefterException.ErrorType.KullaniciDogrulamasiYapilamadi, "GİB e-Defter servisine bağlanılamadı (" & address & "): " & ex.Message, ex)
            End Try
        End Using
    End Function

    ' Sends the zip of berats; GİB's answer.
    Friend Function Send(ByVal zipPath As String) As Defter.BeratDurumGIB
        Return ToDurum(Call_(Url("berat", "name", Path.GetFileName(zipPath)), File.ReadAllBytes(zipPath)))
    End Function

    Friend Function Query(ByVal zipName As String) As Defter.BeratDurumGIB
        Return ToDurum(Call_(Url("durum", "name", zipName)))
    End Function

    ' Saves GİB's signed berats of an approved package as targetZip; False when GİB has none.
    Friend Function Fetch(ByVal zipName As String, ByVal targetZip As String) As Boolean
        Using wc As New WebClient
            Try
                wc.DownloadFile(Url("indir", "name", zipName), targetZip)
                Return True
            Catch ex As WebException When TypeOf ex.Response Is HttpWebResponse AndAlso CType(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound
                Return False
            End Try
        End Using
    End Function

    ' The packages of the taxpayer for a month (yyyyMM), by their zip names.
    Friend Function Packages(ByVal period As String) As Dictionary(Of String, Defter.BeratDurumGIB)
        Return Call_(Url("paketler", "donem", period)).Elements("durum").ToDictionary(Function(x) x.@name, Function(x) ToDurum(x))
    End Function

    ' The status of every berat package name the combinations give (type, year, month, berat number
    ' padded to each length), one row each, handed to the callback as it comes.
    Public Function getBatchStatus_WithinGivenPeriod(ByVal entriesTypes As String(), ByVal years As String(), ByVal months As String(), ByVal beratStart As Integer, ByVal beratEnd As Integer, ByVal uniqueIdLengths As String()) As DataTable
        If Not String.IsNullOrEmpty(_pin) AndAlso Not SignatureHelper.getKeyOrSmartCardSignManager(_vkn).verifyPin(_pin) Then
            Throw New DefterException(DefterException.ErrorType.KullaniciDogrulamasiYapilamadi, "Akıllı kart PIN bilgisi hatalı.")
        End If
        Dim dt As New DataTable("BatchStatus")
        For Each c In {"counter", "entryType", "uniqueIDNumericLength", "paketKimligi", "durumKodu", "durumAciklama", "year", "month", "getBatchStatusTimeSpan", "beratCount"}
            dt.Columns.Add(c)
        Next
        Dim counter = 0
        For Each t In entriesTypes.Select(Function(x) x.Trim)
            For Each y In years.Select(Function(x) CInt(x))
                For Each m In months.Select(Function(x) CInt(x))
                    For n = beratStart To beratEnd
                        For Each digits In uniqueIdLengths.Select(Function(x) CInt(x))
                            Dim watch = Stopwatch.StartNew
                            Dim durum = Query(String.Format("{0}-{1:0000}{2:00}-{3}-{4}.zip", _vkn, y, m, t, n.ToString.PadLeft(digits, "0"c)))
                            counter += 1
                            Dim row = dt.Rows.Add(counter, t, digits, durum.PaketKimligi, durum.DurumKodu, durum.DurumAciklama, y, m, watch.Elapsed.ToString("mm\:ss\.fff"), n)
                            If _finished IsNot Nothing Then _finished(row, True)
                        Next
                    Next
                Next
            Next
        Next
        Return dt
    End Function

End Class
