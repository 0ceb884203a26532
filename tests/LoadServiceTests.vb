Imports System.Net
Imports System.Net.Sockets

Public Class LoadServiceTests

    Private Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    <Fact>
    Public Sub CallToClosedPortThrowsWebException()
        Dim service As New load_service() With {.Url = $"http://127.0.0.1:{FreePort()}/pmacs"}
        Assert.Throws(Of WebException)(Function() service.getLoad("L1"))
    End Sub
End Class
