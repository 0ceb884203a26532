' Stand-in for the load service that load_service calls; the real service can't be had here.
' It listens with HttpListener on a URL prefix and answers the SOAP RPC/encoded calls of
' load_service. Its state is read at start from an XML file (state.xml beside it is the sample),
' kept in memory and never written back; each reply is built from that state and the request.
' An id that names no record, or an unknown operation, gets a SOAP Fault with HTTP status 500.
Imports System.IO
Imports System.Net
Imports System.Threading

Public Class LoadServiceStandIn
    Public Shared ReadOnly SampleState As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "state.xml")
    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly SoapEnc As XNamespace = "http://schemas.xmlsoap.org/soap/encoding/"
    Private Shared ReadOnly Rpc As XNamespace = "urn:pmacs-test"

    Private ReadOnly state As XElement
    Private ReadOnly listener As New HttpListener()

    Public Sub New(prefix As String, stateFile As String)
        state = XElement.Load(stateFile)
        listener.Prefixes.Add(prefix)
    End Sub

    Public Sub Start()
        listener.Start()
        Dim server As New Thread(AddressOf Serve) With {.IsBackground = True}
        server.Start()
    End Sub

    Public Sub [Stop]()
        listener.Close()
    End Sub

    ' Answers one request at a time, until Stop closes the listener.
    Private Sub Serve()
        Try
            Do
                Answer(listener.GetContext())
            Loop
        Catch ex As Exception When Not listener.IsListening
        End Try
    End Sub

    Private Sub Answer(context As HttpListenerContext)
        Dim reply As XElement
        Try
            Dim body = XElement.Load(context.Request.InputStream).Element(Soap + "Body")
            Dim operation = body.Elements().First()
            reply = New XElement(Rpc + (operation.Name.LocalName & "Response"), Dispatch(operation, body))
            context.Response.StatusCode = 200
        Catch ex As Exception
            reply = New XElement(Soap + "Fault", New XElement("faultcode", "soap:Client"), New XElement("faultstring", ex.Message), New XElement("detail"))
            context.Response.StatusCode = 500
        End Try
        Dim envelope = <soap:Envelope xmlns:soap="http://schemas.xmlsoap.org/soap/envelope/"
                           xmlns:soapenc="http://schemas.xmlsoap.org/soap/encoding/"
                           xmlns:ns="http://pmacs.example/schema" xmlns:xsd="http://www.w3.org/2001/XMLSchema">
                           <soap:Body soap:encodingStyle="http://schemas.xmlsoap.org/soap/encoding/"><%= reply %></soap:Body>
                       </soap:Envelope>
        Dim bytes = Text.Encoding.UTF8.GetBytes(envelope.ToString(SaveOptions.DisableFormatting))
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    ' Builds the return element of the operation; its parameters are the operation's children.
    Private Function Dispatch(operation As XElement, body As XElement) As XElement
        Dim name = operation.Name.LocalName
        Dim id = CStr(operation.Element("id"))
        Select Case name
            Case "getLoad" : Return RecordReply(Find("load", id))
            Case "getLoads" : Return ListReply(Find("loads", id), "loadType")
            Case "getBuses" : Return ListReply(Find("buses", id), "busType")
            Case "getSensors" : Return ListReply(Find("sensors", id), "sensorType")
            Case "getMV" : Return RecordReply(Find("mv", id))
            Case "getSPS" : Return RecordReply(Find("sps", id))
            Case "checkGF" : Return New XElement("return", Find("gf", id).Value)
            Case "getNPCState" : Return New XElement("return", state.Element("npc").Value)
            Case "getPSCState" : Return New XElement("return", state.Element("psc").Value)
            Case "setLoad"
                ' newstate comes by reference: href="#idN" names a sibling of the operation.
                Dim ref = CStr(operation.Element("newstate").Attribute("href"))
                Dim newstate = body.Elements().First(Function(e) "#" & CStr(e.Attribute("id")) = ref)
                Dim load = Find("load", id)
                load.SetElementValue("switch", CStr(newstate.Element("state")))
                load.SetElementValue("current_limit", CStr(newstate.Element("current_limit")))
                load.SetElementValue("name", CStr(newstate.Element("name")))
                Return New XElement("return", $"load {id} set: switch {load.Element("switch").Value}, current_limit {load.Element("current_limit").Value}, name {load.Element("name").Value}")
            Case "setSPSVoltage", "setSPSCurrent", "setSPSState", "setSPSTc"
                Dim field = name.Substring("setSPS".Length).ToLowerInvariant()
                Dim sps = state.Element("sps")
                sps.SetElementValue(field, CStr(operation.Element("value")))
                Return New XElement("return", $"SPS {CStr(sps.Attribute("id"))} {field} set to {sps.Element(field).Value}")
            Case "setValidator"
                Return New XElement("return", $"validator set: url {CStr(operation.Element("url"))}, ns {CStr(operation.Element("ns"))}")
        End Select
        Throw New InvalidOperationException($"unknown operation {name}")
    End Function

    Private Function Find(kind As String, id As String) As XElement
        Dim record = state.Elements().Concat(state.Elements("loads").Elements()).FirstOrDefault(Function(e) e.Name.LocalName = kind AndAlso CStr(e.Attribute("id")) = id)
        If record Is Nothing Then Throw New KeyNotFoundException($"no {kind} with id {id}")
        Return record
    End Function

    ' A record's fields are copied; a field that holds items (the mv stages) is an int array.
    Private Shared Function RecordReply(record As XElement) As XElement
        Return New XElement("return", record.Elements().Select(Function(f) If(f.HasElements, ArrayOf(f.Name.LocalName, "xsd:int", f.Elements()), f)))
    End Function

    ' A list gets the current time and its records as the data array.
    Private Shared Function ListReply(list As XElement, type As String) As XElement
        Dim now = DateTimeOffset.UtcNow
        Return New XElement("return",
            New XElement("tsecs", now.ToUnixTimeSeconds()),
            New XElement("tusecs", (now.Ticks Mod TimeSpan.TicksPerSecond) \ 10),
            ArrayOf("data", "ns:" & type, list.Elements().Select(Function(r) New XElement("item", r.Elements()))))
    End Function

    ' The client reads an array only with its soapenc:arrayType attribute.
    Private Shared Function ArrayOf(name As String, type As String, items As IEnumerable(Of XElement)) As XElement
        Dim all = items.ToList()
        Return New XElement(name, New XAttribute(SoapEnc + "arrayType", $"{type}[{all.Count}]"), all)
    End Function
End Class

Module Program
    ' Arguments: the URL prefix to listen on, then the state file.
    Sub Main(args As String())
        Dim prefix = If(args.Length > 0, args(0), "http://127.0.0.1:8080/pmacs/")
        Dim stateFile = If(args.Length > 1, args(1), LoadServiceStandIn.SampleState)
        Call New LoadServiceStandIn(prefix, stateFile).Start()
        Console.WriteLine($"Load service stand-in listening on {prefix} with state from {stateFile}")
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module
