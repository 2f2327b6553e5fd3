' Stand-in for WMI (Windows Management Instrumentation, System.Management), which Mono does not
' implement: answers the WQL queries of 013's Detect7750 ("Select * from Win32_USBControllerDevice",
' "Select * From Win32_PnPEntity Where DeviceID = '...'") with the USB devices that this machine has
' for the suite: a root hub, and the simulated camera (stubs/SimulatedCamera, product id 7750) while it
' is plugged in and the USB switch (stubs/USBSwitchCmd) has not cut its port.
' Only the members that the callers use.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

''' <summary>Runs one WQL query ("Select * From &lt;class&gt; [Where &lt;property&gt; = '&lt;value&gt;']").</summary>
Public Class ManagementObjectSearcher
    Implements IDisposable

    Private ReadOnly m_query As String

    Public Sub New(queryString As String)
        m_query = queryString
    End Sub

    Public Function [Get]() As ManagementObjectCollection
        Dim m As Match = Regex.Match(m_query, "^\s*select\s+\*\s+from\s+(\w+)(?:\s+where\s+(\w+)\s*=\s*'((?:[^'\\]|\\.)*)')?\s*$", RegexOptions.IgnoreCase)
        If Not m.Success Then Throw New InvalidOperationException("Invalid query: " & m_query)
        Dim found As New List(Of ManagementObject)
        For Each o As ManagementObject In Instances(m.Groups(1).Value)
            If Not m.Groups(2).Success OrElse String.Equals(CStr(o(m.Groups(2).Value)), Regex.Replace(m.Groups(3).Value, "\\(.)", "$1"), StringComparison.OrdinalIgnoreCase) Then
                found.Add(o)
            End If
        Next
        Return New ManagementObjectCollection(found)
    End Function

    ''' <summary>Holds nothing to release here (WMI's searcher holds a COM connection).</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

    ''' <summary>The instances of a WMI class, as the USB bus has them now.</summary>
    Private Shared Function Instances(className As String) As List(Of ManagementObject)
        Dim devices As New List(Of ManagementObject) From {
            Device("USB\ROOT_HUB20\4&1000&0", "USB-Root-Hub")}
        If SC_MVCAM1Lib.SimulatedCamera.IsPlugged AndAlso Not PortCut() Then
            Dim pid As String = SC_MVCAM1Lib.SimulatedCamera.ProductId.ToString("X4")
            devices.Add(Device("USB\VID_0000&PID_" & pid & "\" & SC_MVCAM1Lib.SimulatedCamera.SerialNumber.ToString("D8"),
                               "USB document camera (PID " & pid & ")"))
        End If
        Select Case className.ToLowerInvariant()
            Case "win32_pnpentity"
                Return devices
            Case "win32_usbcontrollerdevice"
                Dim links As New List(Of ManagementObject)
                For Each d As ManagementObject In devices
                    links.Add(New ManagementObject(New Dictionary(Of String, Object) From {
                        {"Antecedent", ObjectPath("Win32_USBController", "PCI\VEN_0000&DEV_0000\0")},
                        {"Dependent", ObjectPath("Win32_PnPEntity", CStr(d("DeviceID")))}}))
                Next
                Return links
            Case Else
                Throw New InvalidOperationException("Invalid class: " & className)
        End Select
    End Function

    Private Shared Function Device(id As String, description As String) As ManagementObject
        Return New ManagementObject(New Dictionary(Of String, Object) From {
            {"DeviceID", id}, {"PNPDeviceID", id}, {"Description", description}, {"Name", description}})
    End Function

    ''' <summary>A WMI object path: \\HOST\root\cimv2:Class.DeviceID="...", backslashes doubled.</summary>
    Private Shared Function ObjectPath(className As String, deviceId As String) As String
        Return "\\" & Environment.MachineName & "\root\cimv2:" & className & ".DeviceID=""" & deviceId.Replace("\", "\\") & """"
    End Function

    ''' <summary>True while the USB switch has cut the camera's port (file USBSwitchCmd.state in %TEMP% holds "1").</summary>
    Private Shared Function PortCut() As Boolean
        Dim temp As String = Environment.GetEnvironmentVariable("TEMP")
        If String.IsNullOrEmpty(temp) Then temp = IO.Path.GetTempPath()
        Dim file As String = IO.Path.Combine(temp, "USBSwitchCmd.state")
        Return IO.File.Exists(file) AndAlso IO.File.ReadAllText(file).Trim() = "1"
    End Function
End Class

''' <summary>The objects a query found.</summary>
Public Class ManagementObjectCollection
    Implements IEnumerable, IDisposable

    Private ReadOnly m_items As List(Of ManagementObject)

    Friend Sub New(items As List(Of ManagementObject))
        m_items = items
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_items.GetEnumerator()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

''' <summary>One WMI object: its properties by name.</summary>
Public Class ManagementObject
    Implements IDisposable

    Private ReadOnly m_properties As Dictionary(Of String, Object)

    Friend Sub New(properties As Dictionary(Of String, Object))
        m_properties = New Dictionary(Of String, Object)(properties, StringComparer.OrdinalIgnoreCase)
    End Sub

    Default Public ReadOnly Property Item(propertyName As String) As Object
        Get
            Dim value As Object = Nothing
            If Not m_properties.TryGetValue(propertyName, value) Then Throw New InvalidOperationException("Not found: " & propertyName)
            Return value
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
