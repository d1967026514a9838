Imports System.IO
Imports System.Net.Sockets
Imports Xunit

' Starts the stand-ins the program's code talks to, once for all tests: the SQL Server stand-in
' with a freshly seeded data folder on a free port, which the program's connection strings are
' pointed at, and the test card (a PKCS#12 file whose VKN is the first seeded company's).
Public Class StandIns
    Implements IDisposable

    Public ReadOnly Port As Integer
    Public Const Vkn As String = "1234567890"
    Public Const Pin As String = "1234"
    Public ReadOnly Work As String
    Private ReadOnly _sql As Process

    Public Sub New()
        Work = Path.Combine(Path.GetTempPath(), "edefter-tests-" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(Work)
        Dim free As New TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Port = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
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
        Dim card = Path.Combine(Work, "SmartCard.pfx")
        Link.Genel.Signature.SignatureHelper.MakeTestCard(card, Vkn, Pin)
        Environment.SetEnvironmentVariable("EDEFTER_CARD_PFX", card)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not _sql.HasExited Then _sql.Kill()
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
