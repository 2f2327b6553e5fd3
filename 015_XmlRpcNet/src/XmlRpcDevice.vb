Imports CookComputing.XmlRpc

''' <summary>
''' Proxy contract for the device endpoint. XmlRpcProxyGen builds its implementation at runtime, and
''' each XmlRpcMethod without a name argument is called remotely under its own method name.
''' </summary>
<XmlRpcUrl("http://www.rpc-server.example/xml_rpc/device.php")> _
Public Interface XmlRpcDevice
    Inherits IXmlRpcProxy
    <XmlRpcMethod()> _
    Function CreateNewDevice(ByVal Code As String, ByVal type As String) As Integer()
    <XmlRpcMethod()> _
    Function GetCamTyp(ByVal name As String, ByVal password As String, ByVal snr As Integer) As String()
    <XmlRpcMethod()> _
    Function SetCamIstTyp(ByVal name As String, ByVal password As String, ByVal snr As Integer, ByVal typ As String) As Integer
End Interface
