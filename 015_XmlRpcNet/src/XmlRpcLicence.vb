Imports CookComputing.XmlRpc

''' <summary>
''' Proxy contract for the licence endpoint. XmlRpcNet.GetLicence creates it fresh for each call and
''' gives it the caller's timeout.
''' </summary>
<XmlRpcUrl("http://www.rpc-server.example/xml_rpc/licence.php")> _
Public Interface XmlRpcLicence
    Inherits IXmlRpcProxy

    <XmlRpcMethod()> _
    Function GetLicence(ByVal sec As Integer, ByVal type As Integer, ByVal serial As Integer) As String
End Interface
