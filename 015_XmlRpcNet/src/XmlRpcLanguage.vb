Imports CookComputing.XmlRpc

''' <summary>
''' Proxy contract for the language endpoint. Callers read both results by array index, so the
''' server fixes what each position means.
''' </summary>
<XmlRpcUrl("http://www.rpc-server.example/xml_rpc/language.php")> _
Public Interface XmlRpcLanguage
    Inherits IXmlRpcProxy

    <XmlRpcMethod()> _
    Function GetLngFileV2(ByVal Code As String, ByVal lng_id As Integer) As String()
    <XmlRpcMethod()> _
    Function Check4LngUpdateV2(ByVal Code As String, ByVal lng_name As String, ByVal datum As String) As Integer()
End Interface
