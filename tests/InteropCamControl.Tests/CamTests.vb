Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports AxSC_MVCAM1Lib
Imports InteropCamControl
Imports Microsoft.Win32
Imports SC_MVCAM1Lib
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Cam hosted on a form as a host places it; the simulated camera sees one 80×60 page.</summary>
Public Class CamTests
    Implements IDisposable

    ''' <summary>
    ''' Every test passes this pair. On its own it yields CamError and no status 3, as the first
    ''' test asserts.
    ''' </summary>
    Private Const LicenceName As String = "YOUR_LICENCE_NAME", LicenceKey As String = "YOUR_LICENCE_KEY"
    ''' <summary>
    ''' Each test instance has its own folder for the page image and the scans; Dispose deletes it
    ''' with its contents.
    ''' </summary>
    Private ReadOnly m_folder As String = NewTempFolder()
    Private ReadOnly m_form As New Form With {.ClientSize = New Size(640, 640)}
    Private ReadOnly m_cam As New Cam With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' Every event Cam raises is appended in order with its arguments, so tests can assert the
    ''' exact sequence.
    ''' </summary>
    Private ReadOnly m_events As New List(Of String)

    Public Sub New()
        ' An 80×60 plain green PNG becomes the page the simulated camera serves, through the
        ' variable named by SimulatedCamera.ImagesVariable. The tests check that 80x60 size where
        ' it comes back.
        Using b As New Bitmap(80, 60)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.Green)
            End Using
            b.Save(Path.Combine(m_folder, "page.png"), Imaging.ImageFormat.Png)
        End Using
        Environment.SetEnvironmentVariable(SimulatedCamera.ImagesVariable, Path.Combine(m_folder, "page.png"))
        AddHandler m_cam.CamError, Sub() m_events.Add("CamError")
        AddHandler m_cam.ConnectionStatusChanged, Sub(o, n) m_events.Add("ConnectionStatusChanged " & o & " " & n)
        AddHandler m_cam.Initialized, Sub() m_events.Add("Initialized")
        AddHandler m_cam.CamOpen, Sub() m_events.Add("CamOpen")
        AddHandler m_cam.CamClosed, Sub() m_events.Add("CamClosed")
        AddHandler m_cam.LiveStreamOn, Sub() m_events.Add("LiveStreamOn")
        AddHandler m_cam.LiveStreamOff, Sub() m_events.Add("LiveStreamOff")
        AddHandler m_cam.NotifyImageReady, Sub(f) m_events.Add("NotifyImageReady " & f)
        ' Only width and height are recorded; the pixel reference and the handled flag are left as
        ' the camera passed them.
        AddHandler m_cam.NotifyImageReadyOnMemory, AddressOf OnImageInMemory
        AddHandler m_cam.ReRegisterUserLicence, Sub(s) m_events.Add("ReRegisterUserLicence " & s)
        m_form.Controls.Add(m_cam)
        ' Show creates the control's window on the form before any test calls into Cam.
        m_form.Show()
        Pump()
    End Sub

    Private Sub OnImageInMemory(ByRef pImg As Integer, width As Integer, height As Integer, bpp As Integer, ByRef handled As Boolean)
        m_events.Add("NotifyImageReadyOnMemory " & width & "x" & height)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The order is ExitControl, then the form, then SimulatedCamera's shared static switches
        ' are set back: licence refused again, arm True. These statics outlive a test, which is
        ' why the assembly turns off test parallelization.
        m_cam.ExitControl()
        m_form.Dispose()
        SimulatedCamera.AcceptLicenceForTests = False
        SimulatedCamera.SetArm(True)
        Directory.Delete(m_folder, True)
    End Sub

    ''' <summary>The simulated camera behind Cam's inner camera view.</summary>
    Private ReadOnly Property Device As SimulatedCamera
        Get
            ' This finds the one AxSC_MVCam1 among all of Cam's nested controls; Single throws if
            ' there is none or more than one.
            Return AllControls(m_cam).OfType(Of AxSC_MVCam1)().Single().Device
        End Get
    End Property

    ''' <summary>Opens the camera through the stand-in's test-only switch (the licence in the code is refused).</summary>
    Private Sub OpenCamera()
        ' This static switch is reset in Dispose. With it, InitCameraExt reaches connection status
        ' 3, which the other tests treat as open.
        SimulatedCamera.AcceptLicenceForTests = True
        m_cam.InitCameraExt(LicenceName, LicenceKey)
        Assert.Equal(3, m_cam.GetConnectionStatus())
    End Sub

    <Fact>
    Public Sub TheLicenceInTheCodeIsRefusedAndTheRefusalComesOutOfCam()
        ' The exact two-entry list shows that Cam adds no status, init or open events of its own
        ' when the licence is refused.
        m_cam.InitCameraExt(LicenceName, LicenceKey)
        m_cam.RegisterUserLicence("ULIC-0000")
        Assert.Equal({"CamError", "ReRegisterUserLicence 0"}, m_events)
        Assert.NotEqual(3, m_cam.GetConnectionStatus())
    End Sub

    <Fact>
    Public Sub TheCamerasEventsComeOutOfCamAsItsOwn()
        OpenCamera()
        m_cam.StartLive()
        ' Setting the arm to False is expected to raise CamClosed while live, between LiveStreamOn
        ' and the frame events.
        SimulatedCamera.SetArm(False)
        Dim file As String = Path.Combine(m_folder, "scan.jpg")
        ' Capture mode 0 still yields the in-memory event with the page size, then the file event
        ' with this path.
        m_cam.GetLastFrameExt(file, 0)
        m_cam.StopLive()
        m_cam.ExitControl()
        ' Closing an open camera moves the status from 3 back to 0, and that is the last event.
        Assert.Equal({"ConnectionStatusChanged 0 3", "Initialized", "CamOpen", "LiveStreamOn", "CamClosed",
                      "NotifyImageReadyOnMemory 80x60", "NotifyImageReady " & file, "LiveStreamOff",
                      "ConnectionStatusChanged 3 0"}, m_events)
    End Sub

    <Fact>
    Public Sub PassThroughCallsReachTheCamera()
        OpenCamera()
        m_cam.SetShutterWidth(250)
        m_cam.SetAutoDetectionSensibility(7)
        m_cam.SetSelection(10, 70, 5, 55)
        m_cam.SetSpecialFeatures(5000, 1)
        m_cam.StartLive()
        ' Each setter must land unchanged on the device. SetSelection's arguments map as left,
        ' right, top, bottom: 10, 70, 5, 55 gives SelLeft 10, SelRight 70, SelTop 5, SelBottom 55.
        Assert.Equal({250, 7, 10, 70, 5, 55, 1}, {Device.ShutterWidth, Device.AutoDetectionSensibility, Device.SelLeft, Device.SelRight, Device.SelTop, Device.SelBottom, Device.GetSpecialFeature(5000)})
        Assert.True(Device.Live)
        Assert.Equal(250, m_cam.GetShutterWidth())
        Dim productId, firmware, serial As Integer
        m_cam.GetCameraDetails(productId, firmware, serial)
        Assert.Equal({SimulatedCamera.ProductId, SimulatedCamera.Firmware, SimulatedCamera.SerialNumber}, {productId, firmware, serial})
        ' laser and contrast go through the inner control's settings, which its timer hands to the camera
        m_cam.LaserSwitch(1)
        m_cam.SetContrast(70)
        ' The condition goes to WaitFor instead of being asserted at once, because these values
        ' reach the camera only when the inner control's timer fires.
        Assert.True(WaitFor(Function() Device.Laser = 1 AndAlso Device.Contrast = 70), "settings reach the camera")
        Assert.True(WaitFor(Function() m_cam.GetSerialNumberString() = SimulatedCamera.SerialNumberString))
    End Sub

    <Fact>
    Public Sub GetImageBase64ReturnsTheLastScanOnceAndDeletesIt()
        OpenCamera()
        Dim file As String = Path.Combine(m_folder, "scan.jpg")
        ' Mode 1 is the capture whose file GetImageBase64 hands back. The file is read first
        ' because that call deletes it.
        m_cam.GetLastFrameExt(file, 1)
        Dim bytes As Byte() = IO.File.ReadAllBytes(file)
        Using ms As New MemoryStream(bytes), img As Image = Image.FromStream(ms)
            Assert.Equal(New Size(80, 60), img.Size)
        End Using
        ' The Base64 must match the file's bytes exactly; once the file is deleted, a second call
        ' returns "".
        Assert.Equal(Convert.ToBase64String(bytes), m_cam.GetImageBase64())
        Assert.False(IO.File.Exists(file))
        Assert.Equal("", m_cam.GetImageBase64())
    End Sub

    <Fact>
    Public Sub GetImageBase64SkipsOtherCaptureModesAndScansBeforeAnInit()
        OpenCamera()
        Dim other As String = Path.Combine(m_folder, "other.jpg"), before As String = Path.Combine(m_folder, "before.jpg")
        ' A mode-0 scan is never offered. A mode-1 scan taken before a fresh InitCameraExt is
        ' dropped by it, and neither file is deleted.
        m_cam.GetLastFrameExt(other, 0)
        Assert.Equal("", m_cam.GetImageBase64())
        m_cam.GetLastFrameExt(before, 1)
        m_cam.InitCameraExt(LicenceName, LicenceKey)
        Assert.Equal("", m_cam.GetImageBase64())
        Assert.True(IO.File.Exists(other) AndAlso IO.File.Exists(before), "files not returned stay")
    End Sub

    <Fact>
    Public Sub RegisteringWritesTheControlKeysAndUnregisteringRemovesThem()
        ' as regasm does: the type's ComRegisterFunction, then its ComUnregisterFunction
        Dim methods As MethodInfo() = GetType(Cam).GetMethods(BindingFlags.NonPublic Or BindingFlags.Static)
        ' Single requires exactly one method marked with each attribute, so a second marked method
        ' would fail here.
        Dim register As MethodInfo = methods.Single(Function(m) m.IsDefined(GetType(ComRegisterFunctionAttribute), False))
        Dim unregister As MethodInfo = methods.Single(Function(m) m.IsDefined(GetType(ComUnregisterFunctionAttribute), False))
        Dim clsid As String = "CLSID\{" & Cam.ClassId & "}"
        ' Both methods are static, so Invoke gets Nothing as target and the type as its only
        ' argument.
        register.Invoke(Nothing, {GetType(Cam)})
        Using k As RegistryKey = Registry.ClassesRoot.OpenSubKey(clsid)
            ' The CLSID key must hold exactly these four subkeys, compared lower-cased in sorted
            ' order.
            Assert.Equal({"control", "miscstatus", "typelib", "version"}, k.GetSubKeyNames().Select(Function(n) n.ToLowerInvariant()).OrderBy(Function(n) n))
            Assert.Equal("131457", k.OpenSubKey("MiscStatus").GetValue(""))
            Assert.Equal("{9F6C3E06-0E09-4992-AB9C-032FF5B26C7A}", k.OpenSubKey("TypeLib").GetValue(""))
            Dim v As Version = GetType(Cam).Assembly.GetName().Version
            Assert.Equal(v.Major & "." & v.Minor, k.OpenSubKey("Version").GetValue(""))
        End Using
        unregister.Invoke(Nothing, {GetType(Cam)})
        ' Unregistering must remove the whole CLSID key, not only its subkeys.
        Assert.Null(Registry.ClassesRoot.OpenSubKey(clsid))
    End Sub

End Class
