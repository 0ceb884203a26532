Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Web.Services.Protocols

' Each test gets its own stand-in, started from the shipped state on a free port of 127.0.0.1,
' and a load_service pointed at it.
Public Class LoadServiceTests
    Implements IDisposable

    ''' <summary>
    ''' LoadServiceStandIn keeps its state only in memory, loaded from SampleState when it is built,
    ''' so the setLoad and setSPS calls in one test cannot change what another test reads.
    ''' </summary>
    Private ReadOnly standIn As LoadServiceStandIn
    Private ReadOnly service As New load_service()

    Public Sub New()
        Dim port = FreePort()
        ' HttpListener requires a prefix that ends in a slash, so the prefix has one and the
        ' client Url does not.
        standIn = New LoadServiceStandIn($"http://127.0.0.1:{port}/pmacs/", LoadServiceStandIn.SampleState)
        standIn.Start()
        service.Url = $"http://127.0.0.1:{port}/pmacs"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the listener makes the blocked GetContext in Serve throw, and Serve swallows
        ' that only once IsListening is false, which ends its background thread.
        standIn.Stop()
    End Sub

    Private Shared Function FreePort() As Integer
        ' Port 0 makes the OS pick an unused port; stopping the probe frees that port for the
        ' caller.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    <Fact>
    Public Sub CallToClosedPortThrowsWebException()
        ' Nothing listens on the new port, so the connection fails before any SOAP reply exists,
        ' which gives WebException rather than SoapException.
        service.Url = $"http://127.0.0.1:{FreePort()}/pmacs"
        Assert.Throws(Of WebException)(Function() service.getLoad("L1"))
    End Sub

    <Fact>
    Public Sub GetLoadReadsEveryField()
        Dim load = service.getLoad("L3")
        Assert.Equal({3, 1, 1, 0, 0, 100}, {load.port, load.switch, load.deadface, load.breaker, load.current, load.current_limit})
        Assert.Equal({"A", "breaker open", "heater"}, {load.bus, load.error, load.name})
    End Sub

    <Fact>
    Public Sub GetLoadsReadsTheListWithItsTime()
        Dim loads = service.getLoads("main")
        Assert.Equal({"pump", "fan"}, loads.data.Select(Function(l) l.name))
        Assert.Equal(120, loads.data(0).current)
        ' ListReply stamps tusecs as (Ticks Mod TicksPerSecond) \ 10, and 10 ticks make one
        ' microsecond, so a remainder of 1234567 ticks gives 123456 and the value stays within 0
        ' to 999999.
        Assert.InRange(DateTimeOffset.UtcNow.ToUnixTimeSeconds() - loads.tsecs, 0, 60)
        Assert.InRange(loads.tusecs, 0, 999999)
    End Sub

    <Fact>
    Public Sub SetLoadChangesWhatGetLoadReads()
        ' Dispatch overwrites switch, current_limit and name from newstate, so all three must be
        ' set; its reply reads "load L2 set: ...".
        Dim reply = service.setLoad("L2", New loadUpdateType() With {.state = 1, .current_limit = 250, .name = "big fan"})
        Assert.Contains("L2", reply)
        Dim load = service.getLoad("L2")
        Assert.Equal({1, 250}, {load.switch, load.current_limit})
        Assert.Equal("big fan", load.name)
    End Sub

    <Fact>
    Public Sub GetBusesReadsTheList()
        Dim buses = service.getBuses("main")
        Assert.Equal({"A", "B"}, buses.data.Select(Function(b) b.name))
        Assert.Equal({400, 398}, buses.data.Select(Function(b) b.voltage))
        Assert.Equal(120, buses.data(0).current)
    End Sub

    <Fact>
    Public Sub GetSensorsReadsTheList()
        Dim sensors = service.getSensors("rack1")
        Assert.Equal({"temperature", "humidity"}, sensors.data.Select(Function(s) s.name))
        Assert.Equal({21.5, 40.25}, sensors.data.Select(Function(s) s.value))
        Assert.Equal("%", sensors.data(1).units)
    End Sub

    <Fact>
    Public Sub SetValidatorSendsUrlAndNamespace()
        Dim reply = service.setValidator("http://127.0.0.1/validate", "urn:check")
        Assert.Contains("http://127.0.0.1/validate", reply)
        Assert.Contains("urn:check", reply)
    End Sub

    <Fact>
    Public Sub GetMVReadsValuesAndStageArrays()
        Dim mv = service.getMV("MV1")
        Assert.Equal({10000, 35, 401, 0}, {mv.voltage, mv.current, mv.v400a, mv.bok})
        ' RecordReply sends any field with child elements through ArrayOf as xsd:int[n], and the
        ' client needs that arrayType to fill astages and bstages.
        Assert.Equal({1, 1, 0}, mv.astages)
        Assert.Equal({1, 0}, mv.bstages)
    End Sub

    <Fact>
    Public Sub CheckGFReadsTheValue()
        Assert.Equal(1, service.checkGF("GF2"))
    End Sub

    <Fact>
    Public Sub SPSSettersChangeWhatGetSPSReads()
        Dim sps = service.getSPS("SPS1")
        Assert.Equal({12, 48, 1, 25}, {sps.current, sps.voltage, sps.state, sps.tc})
        ' The SPS setters carry no id, so Dispatch writes the first sps element of the state and
        ' echoes the stored value, for example "SPS SPS1 voltage set to 52".
        Assert.Contains("52", service.setSPSVoltage(52))
        Assert.Contains("7", service.setSPSCurrent(7))
        Assert.Contains("0", service.setSPSState(0))
        Assert.Contains("30", service.setSPSTc(30))
        sps = service.getSPS("SPS1")
        Assert.Equal({7, 52, 0, 30}, {sps.current, sps.voltage, sps.state, sps.tc})
    End Sub

    <Fact>
    Public Sub GetNPCAndPSCStates()
        Assert.Equal(2, service.getNPCState())
        Assert.Equal(1, service.getPSCState())
    End Sub

    <Fact>
    Public Sub BeginEndGetLoadsWithCallback()
        Dim done As New ManualResetEventSlim()
        Dim loads As loadListType = Nothing
        ' The callback runs on another thread, so done gates the assertions until EndgetLoads has
        ' filled loads, waiting at most 30 seconds.
        service.BegingetLoads("aux", Sub(ar)
                                         loads = service.EndgetLoads(ar)
                                         done.Set()
                                     End Sub, Nothing)
        Assert.True(done.Wait(30000))
        Assert.Equal("heater", loads.data.Single().name)
    End Sub

    <Fact>
    Public Sub UnknownIdRaisesSoapException()
        ' Find throws "no load with id L9", and Answer turns it into a Fault with status 500 whose
        ' faultstring the client raises as the SoapException message.
        Dim fault = Assert.Throws(Of SoapException)(Function() service.getLoad("L9"))
        Assert.Contains("L9", fault.Message)
    End Sub
End Class
