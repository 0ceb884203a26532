' Provides a SOAP client over HTTP, using RPC-style calls, for a remote service with load, bus,
' sensor, validator, MV, GF, SPS, NPC and PSC operations, plus the classes that carry its typed
' arguments and results. load_service inherits the transport and serializer from
' SoapHttpClientProtocol. Each remote operation gets three members: a blocking call built on
' Invoke, and a Begin/End pair built on BeginInvoke and EndInvoke. The only state is the inherited
' Url, set in the constructor and read by every call. The data classes after load_service define
' the SOAP-encoded shapes that these calls write to and read from the wire.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' The binding attribute names the WSDL binding this proxy implements. SoapInclude registers
''' sensorType and busType with the serializer, because no method signature names them directly;
''' they only occur as array elements of sensorListType and busListType. DebuggerStepThrough makes
''' the debugger step over these members.
''' </summary>
<System.Web.Services.WebServiceBindingAttribute(Name:="load_binding", [Namespace]:="http://203.0.113.15/wsdl/pmacs.wsdl"),  _
 System.Xml.Serialization.SoapIncludeAttribute(GetType(sensorType)),  _
 System.Xml.Serialization.SoapIncludeAttribute(GetType(busType)),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class load_service
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' The base constructor prepares the protocol. The Url below becomes the default endpoint for
    ''' every operation on this instance.
    ''' </summary>
    Public Sub New()
        MyBase.New
        ' Invoke and BeginInvoke read Url at call time, so callers can assign a different endpoint
        ' after construction and before any call.
        Me.Url = "http://203.0.113.15:8080/pmacs"
    End Sub
    
    ''' <summary>
    ''' Sets RPC style: the first argument is the SOAP action, and request and response wrapper
    ''' elements are placed in the same namespace. Each synchronous operation in this class carries
    ''' the same attribute.
    ''' </summary>
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:pmacs-test", RequestNamespace:="urn:pmacs-test", ResponseNamespace:="urn:pmacs-test")>  _
    Public Function getLoad(ByVal id As String) As <System.Xml.Serialization.SoapElementAttribute("return")> loadType
        ' Invoke finds this method's metadata by the name string, so the string must match the
        ' function name exactly. The object array supplies the arguments in declared parameter
        ' order.
        Dim results() As Object = Me.Invoke("getLoad", New Object() {id})
        ' results(0) holds the deserialized "return" part. CType throws InvalidCastException if
        ' the value is not a loadType, and yields Nothing if the part was absent.
        Return CType(results(0),loadType)
    End Function
    
    ''' <summary>
    ''' Starts the same call without blocking. callback runs when the response arrives, and
    ''' asyncState comes back through the IAsyncResult's AsyncState.
    ''' </summary>
    Public Function BegingetLoad(ByVal id As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("getLoad", New Object() {id}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Must receive the IAsyncResult returned by BegingetLoad. It blocks until the call completes
    ''' and rethrows any error the call raised, including SOAP faults.
    ''' </summary>
    Public Function EndgetLoad(ByVal asyncResult As System.IAsyncResult) As loadType
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),loadType)
    End Function
    
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:pmacs-test", RequestNamespace:="urn:pmacs-test", ResponseNamespace:="urn:pmacs-test")>  _
    Public Function getLoads(ByVal id As String) As <System.Xml.Serialization.SoapElementAttribute("return")> loadListType
        ' Returns one loadListType wrapper rather than an array, so the item array lives in its
        ' data field.
        Dim results() As Object = Me.Invoke("getLoads", New Object() {id})
        Return CType(results(0),loadListType)
    End Function
    
    Public Function BegingetLoads(ByVal id As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("getLoads", New Object() {id}, callback, asyncState)
    End Function
    
    Public Function EndgetLoads(ByVal asyncResult As System.IAsyncResult) As loadListType
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),loadListType)
    End Function
    
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:pmacs-test", RequestNamespace:="urn:pmacs-test", ResponseNamespace:="urn:pmacs-test")>  _
    Public Function setLoad(ByVal id As String, ByVal newstate As loadUpdateType) As <System.Xml.Serialization.SoapElementAttribute("return")> String
        ' Both arguments are sent in declared order, id first and then newstate. newstate is
        ' serialized with the loadUpdateType SOAP type mapping.
        Dim results() As Object = Me.Invoke("setLoad", New Object() {id, newstate})
        Return CType(results(0),String)
    End Function
    
    ''' <summary>
    ''' The argument array must match the order used by setLoad, because both travel under the same
    ''' "setLoad" method metadata.
    ''' </summary>
    Public Function BeginsetLoad(ByVal id As String, ByVal newstate As loadUpdateType, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("setLoad", New Object() {id, newstate}, callback, asyncState)
    End Function
    
    Public Function EndsetLoad(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String)
    End Function
    
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:pmacs-test", RequestNamespace:="urn:pmacs-test", ResponseNamespace:="urn:pmacs-test")>  _
    Public Function getBuses(ByVal id As String) As <System.Xml.Serialization.SoapElementAttribute("return")> busListType
        ' The result is a busListType whose data elements are busType, which is why busType is
        ' registered with SoapInclude on the class.
        Dim results() As Object = Me.Invoke("getBuses", New Object() {id})
        Return CType(results(0),busListType)
    End Function
    
    Public Function BegingetBuses(ByVal id As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("getBuses", New Object() {id}, callback, asyncState)
    End Function
    
    Public Function EndgetBuses(ByVal asyncResult As System.IAsyncResult) As busListType
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),busListType)
    End Function
    
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:pmacs-test", RequestNamespace:="urn:pmacs-test", ResponseNamespace:="urn:pmacs-test")>  _
    Public Function getSensors(ByVal id As String) As <System.Xml.Serialization.SoapElementAttribute("return")> sensorListType
        ' The result is a sensorListType whose data elements are sensorType, registered with
        ' SoapInclude in the same way.
        Dim results() As Object = Me.Invoke("getSensors", New Object() {id})
        Return CType(results(0),sensorListType)
    End Function
    
    Public Function BegingetSensors(ByVal id As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("getSensors", New Object() {id}, callback, asyncState)
    End Function
    
    Public Function EndgetSensors(ByVal asyncResult As System.IAsyncResult) As sensorListType
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),sensorListType)
    End Function
    
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:pmacs-test", RequestNamespace:="urn:pmacs-test", ResponseNamespace:="urn:pmacs-test")>  _
    Public Function setValidator(ByVal url As String, ByVal ns As String) As <System.Xml.Serialization.SoapElementAttribute("return")> String
        ' Both strings are sent as plain parameters in the order url, ns. The server's string
        ' reply is returned unchanged.
        Dim results() As Object = Me.Invoke("setValidator", New Object() {url, ns})
        Return CType(results(0),String)
    End Function
    
    Public Function BeginsetValidator(ByVal url As String, ByVal ns As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("setValidator", New Object() {url, ns}, callback, asyncState)
    End Function
    
    Public Function EndsetValidator(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String)
    End Function
    
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:pmacs-test", RequestNamespace:="urn:pmacs-test", ResponseNamespace:="urn:pmacs-test")>  _
    Public Function getMV(ByVal id As String) As <System.Xml.Serialization.SoapElementAttribute("return")> mvType
        ' mvType carries two integer arrays, so the result may hold Nothing or empty arrays for
        ' astages and bstages.
        Dim results() As Object = Me.Invoke("getMV", New Object() {id})
        Return CType(results(0),mvType)
    End Function
    
    Public Function BegingetMV(ByVal id As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("getMV", New Object() {id}, callback, asyncState)
    End Function
    
    Public Function EndgetMV(ByVal asyncResult As System.IAsyncResult) As mvType
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),mvType)
    End Function
    
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:pmacs-test", RequestNamespace:="urn:pmacs-test", ResponseNamespace:="urn:pmacs-test")>  _
    Public Function checkGF(ByVal id As String) As <System.Xml.Serialization.SoapElementAttribute("return")> Integer
        ' The Integer result comes from CType on an Object. If the return part were absent and
        ' results(0) were Nothing, CType would give 0 rather than throwing.
        Dim results() As Object = Me.Invoke("checkGF", New Object() {id})
        Return CType(results(0),Integer)
    End Function
    
    Public Function BegincheckGF(ByVal id As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("checkGF", New Object() {id}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Like checkGF, an absent result converts to 0, so 0 cannot tell a missing value apart from a
    ''' real zero.
    ''' </summary>
    Public Function EndcheckGF(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Integer)
    End Function
    
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:pmacs-test", RequestNamespace:="urn:pmacs-test", ResponseNamespace:="urn:pmacs-test")>  _
    Public Function getSPS(ByVal id As String) As <System.Xml.Serialization.SoapElementAttribute("return")> spsType
        Dim results() As Object = Me.Invoke("getSPS", New Object() {id})
        Return CType(results(0),spsType)
    End Function
    
    Public Function BegingetSPS(ByVal id As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("getSPS", New Object() {id}, callback, asyncState)
    End Function
    
    Public Function EndgetSPS(ByVal asyncResult As System.IAsyncResult) As spsType
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),spsType)
    End Function
    
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:pmacs-test", RequestNamespace:="urn:pmacs-test", ResponseNamespace:="urn:pmacs-test")>  _
    Public Function setSPSVoltage(ByVal value As Integer) As <System.Xml.Serialization.SoapElementAttribute("return")> String
        ' The Integer is boxed into the argument array. The setSPSCurrent, setSPSState and
        ' setSPSTc calls follow the same single-Integer pattern.
        Dim results() As Object = Me.Invoke("setSPSVoltage", New Object() {value})
        Return CType(results(0),String)
    End Function
    
    Public Function BeginsetSPSVoltage(ByVal value As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("setSPSVoltage", New Object() {value}, callback, asyncState)
    End Function
    
    Public Function EndsetSPSVoltage(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String)
    End Function
    
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:pmacs-test", RequestNamespace:="urn:pmacs-test", ResponseNamespace:="urn:pmacs-test")>  _
    Public Function setSPSCurrent(ByVal value As Integer) As <System.Xml.Serialization.SoapElementAttribute("return")> String
        Dim results() As Object = Me.Invoke("setSPSCurrent", New Object() {value})
        Return CType(results(0),String)
    End Function
    
    Public Function BeginsetSPSCurrent(ByVal value As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("setSPSCurrent", New Object() {value}, callback, asyncState)
    End Function
    
    Public Function EndsetSPSCurrent(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String)
    End Function
    
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:pmacs-test", RequestNamespace:="urn:pmacs-test", ResponseNamespace:="urn:pmacs-test")>  _
    Public Function setSPSState(ByVal value As Integer) As <System.Xml.Serialization.SoapElementAttribute("return")> String
        Dim results() As Object = Me.Invoke("setSPSState", New Object() {value})
        Return CType(results(0),String)
    End Function
    
    Public Function BeginsetSPSState(ByVal value As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("setSPSState", New Object() {value}, callback, asyncState)
    End Function
    
    Public Function EndsetSPSState(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String)
    End Function
    
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:pmacs-test", RequestNamespace:="urn:pmacs-test", ResponseNamespace:="urn:pmacs-test")>  _
    Public Function setSPSTc(ByVal value As Integer) As <System.Xml.Serialization.SoapElementAttribute("return")> String
        Dim results() As Object = Me.Invoke("setSPSTc", New Object() {value})
        Return CType(results(0),String)
    End Function
    
    Public Function BeginsetSPSTc(ByVal value As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("setSPSTc", New Object() {value}, callback, asyncState)
    End Function
    
    Public Function EndsetSPSTc(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String)
    End Function
    
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:pmacs-test", RequestNamespace:="urn:pmacs-test", ResponseNamespace:="urn:pmacs-test")>  _
    Public Function getNPCState() As <System.Xml.Serialization.SoapElementAttribute("return")> Integer
        ' New Object(-1) {} creates a zero-length array (upper bound -1), so the request carries
        ' no parameters; passing Nothing instead would not give an empty argument list.
        Dim results() As Object = Me.Invoke("getNPCState", New Object(-1) {})
        Return CType(results(0),Integer)
    End Function
    
    Public Function BegingetNPCState(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The empty argument array must match the parameterless getNPCState signature that Invoke
        ' looks up by name.
        Return Me.BeginInvoke("getNPCState", New Object(-1) {}, callback, asyncState)
    End Function
    
    Public Function EndgetNPCState(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Integer)
    End Function
    
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:pmacs-test", RequestNamespace:="urn:pmacs-test", ResponseNamespace:="urn:pmacs-test")>  _
    Public Function getPSCState() As <System.Xml.Serialization.SoapElementAttribute("return")> Integer
        ' The same parameterless pattern as getNPCState, returning an Integer that becomes 0 if
        ' the return part is missing.
        Dim results() As Object = Me.Invoke("getPSCState", New Object(-1) {})
        Return CType(results(0),Integer)
    End Function
    
    Public Function BegingetPSCState(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("getPSCState", New Object(-1) {}, callback, asyncState)
    End Function
    
    Public Function EndgetPSCState(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Integer)
    End Function
End Class

''' <summary>
''' SoapType maps this class to the SOAP type "loadType" in the given schema namespace. Each public
''' field is serialized as an element with the field's own name.
''' </summary>
<System.Xml.Serialization.SoapTypeAttribute("loadType", "http://pmacs.example/schema")>  _
Public Class loadType
    
    Public port As Integer
    
    ''' <summary>
    ''' The brackets let the reserved word Switch serve as an identifier; the serialized element
    ''' name stays "switch".
    ''' </summary>
    Public [switch] As Integer
    
    Public deadface As Integer
    
    Public breaker As Integer
    
    Public bus As String
    
    ''' <summary>
    ''' Bracketed for the same reason as switch, since Error is a VB keyword; the element name is
    ''' "error".
    ''' </summary>
    Public [error] As String
    
    Public current As Integer
    
    ''' <summary>
    ''' This is the same field name that loadUpdateType sends in setLoad.
    ''' </summary>
    Public current_limit As Integer
    
    Public name As String
End Class

''' <summary>
''' Returned by getSPS. Its four Integer fields are the same names the setSPSCurrent, setSPSVoltage,
''' setSPSState and setSPSTc calls take one value at a time.
''' </summary>
<System.Xml.Serialization.SoapTypeAttribute("spsType", "http://pmacs.example/schema")>  _
Public Class spsType
    
    Public current As Integer
    
    Public voltage As Integer
    
    Public state As Integer
    
    Public tc As Integer
End Class

''' <summary>
''' Returned by getMV. Its scalar fields default to 0 when they are missing from the response.
''' </summary>
<System.Xml.Serialization.SoapTypeAttribute("mvType", "http://pmacs.example/schema")>  _
Public Class mvType
    
    Public tsecs As Integer
    
    Public tusecs As Integer
    
    Public voltage As Integer
    
    Public current As Integer
    
    Public current_diff As Integer
    
    Public v400a As Integer
    
    Public v400b As Integer
    
    Public i400a As Integer
    
    Public i400b As Integer
    
    Public aworking As Integer
    
    Public bworking As Integer
    
    Public aok As Integer
    
    Public bok As Integer
    
    Public s2open As Integer
    
    ''' <summary>
    ''' The array is allocated by the serializer only when the response contains elements for it.
    ''' Otherwise it stays Nothing, so callers should check before indexing.
    ''' </summary>
    Public astages() As Integer
    
    Public bstages() As Integer
End Class

''' <summary>
''' Appears only inside sensorListType.data. value is the only Double field among these classes.
''' </summary>
<System.Xml.Serialization.SoapTypeAttribute("sensorType", "http://pmacs.example/schema")>  _
Public Class sensorType
    
    Public name As String
    
    Public units As String
    
    Public value As Double
End Class

''' <summary>
''' Wraps the sensor array with the two integer fields tsecs and tusecs, which are shared in shape
''' with busListType and loadListType.
''' </summary>
<System.Xml.Serialization.SoapTypeAttribute("sensorListType", "http://pmacs.example/schema")>  _
Public Class sensorListType
    
    Public tsecs As Integer
    
    Public tusecs As Integer
    
    ''' <summary>
    ''' May be Nothing or zero-length when the service reports no sensors.
    ''' </summary>
    Public data() As sensorType
End Class

''' <summary>
''' Appears only inside busListType.data.
''' </summary>
<System.Xml.Serialization.SoapTypeAttribute("busType", "http://pmacs.example/schema")>  _
Public Class busType
    
    Public current As Integer
    
    Public voltage As Integer
    
    Public name As String
End Class

<System.Xml.Serialization.SoapTypeAttribute("busListType", "http://pmacs.example/schema")>  _
Public Class busListType
    
    Public tsecs As Integer
    
    Public tusecs As Integer
    
    ''' <summary>
    ''' Like the other list wrappers, this may be Nothing or empty.
    ''' </summary>
    Public data() As busType
End Class

''' <summary>
''' Sent as the newstate argument of setLoad. It shares current_limit and name with loadType, and
''' has a state field where loadType has none.
''' </summary>
<System.Xml.Serialization.SoapTypeAttribute("loadUpdateType", "http://pmacs.example/schema")>  _
Public Class loadUpdateType
    
    Public state As Integer
    
    Public current_limit As Integer
    
    Public name As String
End Class

''' <summary>
''' Returned by getLoads. Each element of data has the full loadType shape returned by getLoad.
''' </summary>
<System.Xml.Serialization.SoapTypeAttribute("loadListType", "http://pmacs.example/schema")>  _
Public Class loadListType
    
    Public tsecs As Integer
    
    Public tusecs As Integer
    
    ''' <summary>
    ''' May be Nothing or empty when no loads are returned.
    ''' </summary>
    Public data() As loadType
End Class
