Imports CookComputing.XmlRpc

''' <summary>
''' Wraps the generated proxies. Sphere update calls share one proxy that lives as long as this
''' object. Licence, device and language calls build a fresh proxy each time, so only the sphere
''' proxy follows DebugOnline's URL switch.
''' </summary>
Public Class XmlRpcNet
    Private mSphereUpdateProxy As XmlRpcSphereUpdate

    Public Sub New()
        mSphereUpdateProxy = XmlRpcProxyGen.Create(Of XmlRpcSphereUpdate)()
    End Sub

    ''' <summary>
    ''' Repoints only the shared sphere update proxy: false selects the numeric address, true the
    ''' named host from the interface attribute.
    ''' </summary>
    Public Sub DebugOnline(ByVal online As Boolean)
        If online = False Then
            mSphereUpdateProxy.Url = "http://203.0.113.10/xml_rpc/sphere_update.php"
        Else
            mSphereUpdateProxy.Url = "http://www.rpc-server.example/xml_rpc/sphere_update.php"
        End If
    End Sub
    Public Function GetLicence(ByVal iSecurityCode As Integer, ByVal iLicenceType As Integer, ByVal iSerial As Integer, ByVal Timeout As Integer) As String

        Dim myLicence As XmlRpcLicence
        myLicence = XmlRpcProxyGen.Create(Of XmlRpcLicence)()
        ' The timeout applies to this proxy alone, since the proxy is discarded after the call.
        myLicence.Timeout = Timeout
        Dim iRet As String
        iRet = ""
        iRet = myLicence.GetLicence(iSecurityCode, iLicenceType, iSerial)

        Return iRet

    End Function
    Public Function GetCamTyp(ByVal strName As String, ByVal strPassword As String, ByVal iSerial As Integer, ByRef strTypSoll As String, ByRef strTypIst As String) As Boolean
        Dim myXmlRpcDevice As XmlRpcDevice = XmlRpcProxyGen.Create(Of XmlRpcDevice)()
        Dim typ() As String = myXmlRpcDevice.GetCamTyp(strName, strPassword, iSerial)
        ' Both out values are cleared first, so a failed lookup leaves them empty rather than
        ' holding the caller's old values.
        strTypSoll = ""
        strTypIst = ""
        ' The server returns target type, actual type, then a message, and a blank message means
        ' success. For example, {"A","B"," "} trims to empty, so the method returns True with A
        ' and B.
        If typ(2).Trim.Length = 0 Then
            strTypSoll = typ(0)
            strTypIst = typ(1)
            Return True
        Else
            Return False
        End If
    End Function
    Public Function SetCamIstTyp(ByVal strName As String, ByVal strPassword As String, ByVal iSerial As Integer, _
                                 ByVal strNewType As String) As Boolean
        Dim typ As Integer
        Dim myXmlRpcDevice As XmlRpcDevice = XmlRpcProxyGen.Create(Of XmlRpcDevice)()
        typ = myXmlRpcDevice.SetCamIstTyp(strName, strPassword, iSerial, strNewType)
        ' Any non-negative code, zero included, counts as success.
        If typ >= 0 Then Return True
        Return False
    End Function
    Public Function CreateNewDevice(ByVal iSecurityCode As String, ByVal strCamType As String, ByRef iSerial As Integer) As Integer
        Dim typ() As Integer
        Dim myXmlRpcDevice As XmlRpcDevice = XmlRpcProxyGen.Create(Of XmlRpcDevice)()
        typ = myXmlRpcDevice.CreateNewDevice(iSecurityCode, strCamType)
        ' Element 0 is the new serial and element 1 the status. The serial is written back only
        ' for a non-negative status, but the status is returned either way. For example, {1234, 0}
        ' sets iSerial to 1234 and returns 0.
        If typ(1) >= 0 Then
            iSerial = typ(0)
            Return typ(1)
        End If
        Return typ(1)
    End Function
    Public Function GetLngFileV2(ByVal iSecurityCode As String, ByVal iLngId As Integer, ByRef strErrorMsg As String) As String
        Dim Language As XmlRpcLanguage = XmlRpcProxyGen.Create(Of XmlRpcLanguage)()
        Dim languageFile() As String = Language.GetLngFileV2(iSecurityCode, iLngId)
        ' The first element serves as both the message and the return value, so callers get the
        ' same text twice.
        strErrorMsg = languageFile(0)
        Return languageFile(0)
    End Function
    Public Function Check4LngUpdateV2(ByVal iSecurityCode As String, ByVal strLanguage As String, _
                                      ByVal strDate As String, ByRef iLangId As Integer) As Boolean
        Dim lang_Id() As Integer
        Dim Language As XmlRpcLanguage = XmlRpcProxyGen.Create(Of XmlRpcLanguage)()
        lang_Id = Language.Check4LngUpdateV2(iSecurityCode, strLanguage, strDate)
        ' Element 1 is a status and element 0 the language id. On a negative status, iLangId keeps
        ' the caller's value.
        If lang_Id(1) >= 0 Then
            iLangId = lang_Id(0)
            Return True
        End If
        Return False
    End Function
    Public Function AddSphereInstallation(ByVal strSecurityCode As String, ByVal strEmail As String, ByVal strHardwareHash As String, ByVal strSdkName As String) As Integer
        Dim retVal As Integer
        retVal = mSphereUpdateProxy.AddSphereInstallation(strSecurityCode, strEmail, strHardwareHash, strSdkName)
        Return retVal
    End Function
    Public Function ActivateLicence(ByVal strSecurityCode As String, ByVal strLicence As String, ByVal strEmail As String, ByVal strHardwareHash As String, ByVal strComputerName As String, ByRef strKey As String) As Integer
        Dim mySphereLicenceActivate As XmlRpcSphereUpdate.SphereLicenceActivate
        ' Defaults are set up front because any exception from the call is discarded. In that case
        ' the caller gets -999 and an empty key.
        mySphereLicenceActivate.retVal = -999
        mySphereLicenceActivate.key = ""
        strKey = ""
        Try
            mySphereLicenceActivate = mSphereUpdateProxy.ActivateLicence(strSecurityCode, strLicence, strEmail, strHardwareHash, strComputerName)
        Catch ex As Exception
        End Try
        strKey = mySphereLicenceActivate.key
        Return mySphereLicenceActivate.retVal

    End Function
    Public Function CheckSphereLicenceCreated(ByVal strEmail As String, ByRef strLicences As String()) As Integer
        Dim mySphereLicenceCheck As XmlRpcSphereUpdate.SphereLicenceCheck
        mySphereLicenceCheck = mSphereUpdateProxy.CheckSphereLicenceCreated(strEmail)
        ' The array and status are handed back exactly as the server sent them.
        strLicences = mySphereLicenceCheck.licenceArray
        Return mySphereLicenceCheck.retVal
    End Function
    ''' <summary>
    ''' Same shape as CheckSphereLicenceCreated, but queries the paid-licence method.
    ''' </summary>
    Public Function CheckSphereLicencePaid(ByVal strEmail As String, ByRef strLicences As String()) As Integer
        Dim mySphereLicenceCheck As XmlRpcSphereUpdate.SphereLicenceCheck
        mySphereLicenceCheck = mSphereUpdateProxy.CheckSphereLicencePaid(strEmail)
        strLicences = mySphereLicenceCheck.licenceArray
        Return mySphereLicenceCheck.retVal
    End Function
    Public Function CheckSphereNews(ByVal strEmail As String, ByVal strLicenceName As String, ByVal strLanguage As String, ByRef strLicences As Integer()) As Integer
        Dim mySphereNewsCheck As XmlRpcSphereUpdate.SphereNewsCheck
        ' If the call throws, this default structure is the result: retVal 0 and no array.
        mySphereNewsCheck = New XmlRpcSphereUpdate.SphereNewsCheck
        Try
            mySphereNewsCheck = mSphereUpdateProxy.CheckSphereNews(strEmail, strLicenceName, strLanguage)
        Catch ex As Exception

        End Try
        strLicences = mySphereNewsCheck.newsArray
        Return mySphereNewsCheck.retVal

    End Function
    ''' <summary>
    ''' No handler here, so errors from the call reach the caller.
    ''' </summary>
    Public Function GetNewsFile(ByVal iNewsId As Integer) As String
        Return mSphereUpdateProxy.GetNewsFile(iNewsId)
    End Function

    ''' <summary>
    ''' The parameter has no declared type, so it arrives as Object and is converted when passed to
    ''' the proxy's String parameter.
    ''' </summary>
    Public Function GetLicenceFile(ByVal strFeatureId) As String
        Return mSphereUpdateProxy.GetLicenceFile(strFeatureId)
    End Function

End Class
