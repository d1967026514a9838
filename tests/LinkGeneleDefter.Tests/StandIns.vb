Imports System.IO
Imports System.Net.Sockets
Imports Xunit

' Starts the stand-ins the program's code talks to, once for all tests: the SQL Server stand-in
' with a freshly seeded data folder on a free port, which the program's connection strings are
' pointed at, the GİB service stand-in (GIBServiceAddress, GIBTestServiceAddress), and the test card
' (a PKCS#12 file whose VKN is the first seeded company's).
Public Class StandIns
    Implements IDisposable

    Public ReadOnly Port As Integer
    Public Const Vkn As String = "1234567890"
    Public Const Pin As String = "1234"
    Public ReadOnly Work As String
    Private ReadOnly _sql As Process
    Private ReadOnly _gib As Process
    Public ReadOnly GibData As String

    Public Sub New()
        Work = Path.Combine(Path.GetTempPath(), "edefter-tests-" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(Work)
        Port = FreePort()
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlServer.exe")
        _sql = Process.Start(New ProcessStartInfo("mono", $"""{exe}"" --port {Port} --data ""{Path.Combine(Work, "sql")}""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim until = Now.AddSeconds(60)
        Do
            Try
                Using c As New TcpClient("127.0.0.1", Port)
                End Using
                Exit Do
            Catch ex As SocketException
                If Now > until OrElse _sql.HasExited Then Throw New InvalidOperationException("SQL Server stand-in did not start", ex)
                Threading.Thread.Sleep(300)
            End Try
        Loop
        For Each name In {"masterconn", "userconn", "weakconn"}
            Link.Common.Utils.Generics.ChangeConnectionStringSetting(name, Link.Common.Utils.Generics.ConnectionStringSectionType.ServerName, "127.0.0.1," & Port, False)
        Next
        Dim gibPort = FreePort()
        GibData = Path.Combine(Work, "gib")
        _gib = Process.Start(New ProcessStartInfo("mono", $"""{Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GibService.exe")}"" --port {gibPort} --data ""{GibData}""") With {.UseShellExecute = False})
        For Each key In {"GIBServiceAddress", "GIBTestServiceAddress"}
            Link.Common.Utils.Generics.Config.AppSettings.Settings(key).Value = $"http://127.0.0.1:{gibPort}/"
        Next
        Do Until Listening(gibPort)
            If Now > until OrElse _gib.HasExited Then Throw New InvalidOperationException("GİB service stand-in did not start")
            Threading.Thread.Sleep(300)
        Loop
        Dim card = Path.Combine(Work, "SmartCard.pfx")
        Link.Genel.Signature.SignatureHelper.MakeTestCard(card, Vkn, Pin)
        Environment.SetEnvironmentVariable("EDEFTER_CARD_PFX", card)
        _watchdog = New Threading.Timer(AddressOf CloseForgottenDialogs, Nothing, 5000, 5000)
    End Sub

    Private Shared Function Listening(ByVal port As Integer) As Boolean
        Try
            Using c As New TcpClient("127.0.0.1", port)
            End Using
            Return True
        Catch ex As SocketException
            Return False
        End Try
    End Function

    Private Shared Function FreePort() As Integer
        Dim free As New TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        FreePort = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
    End Function

    ' A modal dialog that a test does not answer would hold the whole run: after half a minute it is
    ' closed with its default answer and its text is written to the output, so the test goes on
    ' (and fails on what it checks) instead of hanging.
    Private _watchdog As Threading.Timer
    Private ReadOnly _opened As New Dictionary(Of Windows.Forms.Form, Date)

    Private Sub CloseForgottenDialogs(state As Object)
        Try
            For Each f In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().ToList()
                If Not f.Modal Then Continue For
                If Not _opened.ContainsKey(f) Then _opened(f) = Now
                If Now - _opened(f) < TimeSpan.FromSeconds(30) Then Continue For
                _opened.Remove(f)
                Dim fld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                Console.WriteLine("Unanswered dialog closed: " & If(fld IsNot Nothing, CStr(fld.GetValue(f)), f.Text))
                f.BeginInvoke(New Action(Sub() f.DialogResult = Windows.Forms.DialogResult.Cancel))
            Next
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _watchdog.Dispose()
        If Not _sql.HasExited Then _sql.Kill()
        If Not _gib.HasExited Then _gib.Kill()
        Try
            Directory.Delete(Work, True)
        Catch
        End Try
    End Sub
End Class

<CollectionDefinition("StandIns")>
Public Class StandInsCollection
    Implements ICollectionFixture(Of StandIns)
End Class
