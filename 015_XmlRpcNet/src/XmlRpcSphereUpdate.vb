Imports CookComputing.XmlRpc


''' <summary>
''' Proxy contract for the sphere update endpoint. XmlRpcNet keeps a single generated instance and
''' may change its Url at runtime.
''' </summary>
<XmlRpcUrl("http://www.rpc-server.example/xml_rpc/sphere_update.php")> _
Public Interface XmlRpcSphereUpdate
    Inherits IXmlRpcProxy
    ''' <summary>
    ''' XML-RPC struct responses are mapped onto these fields by member name, so retVal, key,
    ''' licenceArray and newsArray must match the names the server sends.
    ''' </summary>
    Structure SphereLicenceActivate
        Dim retVal As Integer
        Dim key As String
    End Structure
    Structure SphereLicenceCheck
        Dim retVal As Integer
        Dim licenceArray As String()
    End Structure
    Structure SphereNewsCheck
        Dim retVal As Integer
        Dim newsArray As Integer()
    End Structure
#Region " AddSphereInstallation "

    ''' <summary>
    ''' Returns a bare integer code that XmlRpcNet passes on unchanged.
    ''' </summary>
    <XmlRpcMethod()> _
       Function AddSphereInstallation(ByVal security_code As String, ByVal email As String, _
                                  ByVal hash As String, ByVal sdk_name As String) As Integer
#End Region

#Region " CheckSphereLicenceCreated "
    <XmlRpcMethod()> _
    Function CheckSphereLicenceCreated(ByVal email As String) As SphereLicenceCheck
#End Region

#Region " ActivateLicence "
    ''' <summary>
    ''' Status and key come back together in one struct rather than as an array indexed by position.
    ''' </summary>
    <XmlRpcMethod()> _
    Function ActivateLicence(ByVal security_code As String, ByVal licence As String, _
                             ByVal email As String, ByVal hash As String, ByVal computer_name As String) As _
                             SphereLicenceActivate
#End Region

#Region " CheckSphereLicencePaid "
    <XmlRpcMethod()> _
    Function CheckSphereLicencePaid(ByVal email As String) As SphereLicenceCheck
#End Region

#Region " CheckSphereNews "
    ''' <summary>
    ''' Unlike the licence checks, the array in this result holds integers.
    ''' </summary>
    <XmlRpcMethod()> _
    Function CheckSphereNews(ByVal email As String, ByVal licencename As String, ByVal language As String) As SphereNewsCheck
#End Region

#Region " GetNewsFile "
    <XmlRpcMethod()> _
    Function GetNewsFile(ByVal news_id As Integer) As String
#End Region

#Region " GetLicenceFile "
    ''' <summary>
    ''' feature_id is a string, unlike the integer id taken by GetNewsFile.
    ''' </summary>
    <XmlRpcMethod()> _
    Function GetLicenceFile(ByVal feature_id As String) As String
#End Region

End Interface
