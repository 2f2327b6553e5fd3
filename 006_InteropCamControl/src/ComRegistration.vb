Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

''' <summary>
''' The registry entries that make a COM-visible UserControl an ActiveX control. Plain COM
''' registration (regasm) writes CLSID\{ClassId} with its InprocServer32; the control's
''' ComRegisterFunction adds the keys below under that CLSID, and its ComUnregisterFunction
''' removes them again before regasm removes the rest.
''' </summary>
Friend Module ComRegistration

    ' OLEMISC flags of a windowed control: resize recomposes, in-place active while visible, and
    ' the client site is set before the control loads.
    Private Const OLEMISC_RECOMPOSEONRESIZE As Integer = &H1
    Private Const OLEMISC_INSIDEOUT As Integer = &H80
    Private Const OLEMISC_ACTIVATEWHENVISIBLE As Integer = &H100
    Private Const OLEMISC_SETCLIENTSITEFIRST As Integer = &H20000
    Private Const MiscStatus As Integer = OLEMISC_RECOMPOSEONRESIZE Or OLEMISC_INSIDEOUT Or OLEMISC_ACTIVATEWHENVISIBLE Or OLEMISC_SETCLIENTSITEFIRST

    ''' <summary>The subkeys that RegisterControl writes under the control's CLSID key.</summary>
    Private ReadOnly ControlKeys As String() = {"Control", "MiscStatus", "TypeLib", "Version"}

    Private Function ClsidKey(ByVal t As Type) As String
        Return "CLSID\" & t.GUID.ToString("B").ToUpperInvariant()
    End Function

    ''' <summary>Writes Control, MiscStatus, TypeLib and Version under HKCR\CLSID\{ClassId}.</summary>
    Public Sub RegisterControl(ByVal t As Type)
        Dim asm As Assembly = t.Assembly
        Dim libId As String = CType(asm.GetCustomAttributes(GetType(GuidAttribute), False)(0), GuidAttribute).Value
        Dim version As Version = asm.GetName().Version
        Using clsid As RegistryKey = Registry.ClassesRoot.CreateSubKey(ClsidKey(t))
            clsid.CreateSubKey("Control").Close()
            Using k As RegistryKey = clsid.CreateSubKey("MiscStatus")
                k.SetValue("", CStr(MiscStatus), RegistryValueKind.String)
            End Using
            Using k As RegistryKey = clsid.CreateSubKey("TypeLib")
                k.SetValue("", New Guid(libId).ToString("B").ToUpperInvariant(), RegistryValueKind.String)
            End Using
            Using k As RegistryKey = clsid.CreateSubKey("Version")
                k.SetValue("", version.Major & "." & version.Minor, RegistryValueKind.String)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Removes what RegisterControl wrote; the CLSID key itself goes too once nothing else is left
    ''' in it (otherwise regasm's unregistration removes it).
    ''' </summary>
    Public Sub UnregisterControl(ByVal t As Type)
        Using clsid As RegistryKey = Registry.ClassesRoot.OpenSubKey(ClsidKey(t), True)
            If clsid Is Nothing Then Return
            For Each name As String In ControlKeys
                clsid.DeleteSubKeyTree(name, False)
            Next
            If clsid.SubKeyCount > 0 OrElse clsid.ValueCount > 0 Then Return
        End Using
        Registry.ClassesRoot.DeleteSubKey(ClsidKey(t), False)
    End Sub

End Module
