Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports AxSC_MVCAM1Lib
Imports Microsoft.Win32
Imports SC_MVCAM1Lib
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class CamControlTests
    Implements IDisposable

    Private Const MenuKey As String = "Software\Telratro\Sceye6\sceye_menu2"
    Private ReadOnly m_folder As String = NewTempFolder()
    Private ReadOnly m_forms As New List(Of Form)
    ''' <summary>The settings are kept per application name: one of its own for each test.</summary>
    Private ReadOnly m_app As String = "test-" & Guid.NewGuid().ToString("N")

    Public Sub New()
        Using b As New Bitmap(60, 40)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.White)
                g.FillRectangle(Brushes.Black, 30, 0, 30, 40)
            End Using
            b.Save(Path.Combine(m_folder, "page.png"), Imaging.ImageFormat.Png)
        End Using
        Environment.SetEnvironmentVariable(SimulatedCamera.ImagesVariable, Path.Combine(m_folder, "page.png"))
        SimulatedCamera.AcceptLicenceForTests = True
        ' an A3 camera (digits "70"): only these offer the orientation menu
        SimulatedCamera.SerialNumberString = "SC_53X_1070_2345"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' as the programs do on closing: ExitControl stops the control's timers
        For Each f As Form In m_forms
            CType(f.Controls(0), CamControl).ExitControl()
            f.Dispose()
        Next
        SimulatedCamera.AcceptLicenceForTests = False
        SimulatedCamera.SerialNumberString = Nothing
    End Sub

    ''' <summary>A CamControl in a window (as 007 hosts it), its camera opened and the live view on.</summary>
    Private Function Open() As CamControl
        Dim f As New Form With {.Size = New Size(420, 560)}
        Dim c As New CamControl With {.Dock = DockStyle.Fill}
        f.Controls.Add(c)
        f.Show()
        m_forms.Add(f)
        c.SetAppName(m_app)
        c.InitCameraExt("name", "key")
        c.StartLive()
        Assert.True(WaitFor(Function() c.ToolStrip1.Enabled))
        Pump(700)
        Return c
    End Function

    Private Shared Function Camera(c As CamControl) As SimulatedCamera
        Return AllControls(c).OfType(Of AxSC_MVCam1)().Single().Device
    End Function

    Private Shared Sub ClickPlus(slider As ContrastTrackbar.ctrlContrastTrackbar)
        AllControls(slider).OfType(Of Button)().Single(Function(b) b.Dock = DockStyle.Right).PerformClick()
    End Sub

    ''' <summary>Choices that differ from the first start's defaults (colour, 300 dpi, filter 3, laser, light, auto-crop, sound and white balance on).</summary>
    Private Shared Sub ChooseEverything(c As CamControl)
        c.GraustufenToolStripMenuItem.PerformClick()
        c.DPI200ToolstripMenuItem.PerformClick()
        c.FilterOnToolstripMenuItem.PerformClick()
        c.LaserOffToolstripMenuItem.PerformClick()
        c.MainMenuButton_Light.PerformClick()
        c.AutoCrop_Off.PerformClick()
        c.LinksToolStripMenuItem.PerformClick()
        c.MusikEinausToolStripMenuItem.PerformClick()
        c.AutomWeißabgleichToolStripMenuItem.PerformClick()
    End Sub

    <Fact>
    Public Sub ToolbarChoicesReachTheCameraAndComeBackInItsState()
        Dim c As CamControl = Open()
        Dim cam As SimulatedCamera = Camera(c)

        ' the camera's own contrast shows on the slider
        cam.SetContrast(70)
        Assert.True(WaitFor(Function() c.CtrlContrastTrackbar1.Value = 70))

        ChooseEverything(c)
        c.AutobrightnessToolstripMenuItem.PerformClick()
        Assert.True(WaitFor(Function() cam.Orientation = 3), $"orientation {cam.Orientation} {c.MainMenuButton_Orientation.Visible}")
        Assert.Equal({2, 200, 2, 0, 0, 0, 0}, {cam.SaveColorMode, cam.SaveDPI, cam.Filter, cam.Laser, cam.LED, cam.AutoDetection, cam.WhiteBalance})

        ' the sliders
        Dim brightness As Integer = cam.Brightness
        ClickPlus(c.CtrlBrightnessTrackbar)
        Assert.True(WaitFor(Function() cam.Brightness = brightness + 1), $"brightness {brightness} {cam.Brightness} {c.CtrlBrightnessTrackbar.Value}")
        ClickPlus(c.CtrlContrastTrackbar1)
        Assert.True(WaitFor(Function() cam.Contrast = 71), $"contrast {cam.Contrast} {c.CtrlContrastTrackbar1.Value}")

        ' back from the camera: the menu and the control's own queries
        Assert.True(c.GraustufenToolStripMenuItem.Checked AndAlso c.DPI200ToolstripMenuItem.Checked AndAlso c.LinksToolStripMenuItem.Checked, "menu")
        Assert.Equal(0, c.GetLaserStatus())
        Assert.True(WaitFor(Function() c.GetBrightness() = brightness + 1), "brightness back")
        Assert.Equal(71, c.GetContrast())
        ' with the sound off (on at first), a capture asks the camera for no shutter sound
        c.GetFrameSync(Path.Combine(m_folder, "s.jpg"))
        Assert.Equal(1, cam.LastCaptureMode)
    End Sub

    <Fact>
    Public Sub SettingsAreKeptInTheRegistryForTheNextStart()
        Dim c As CamControl = Open()
        ChooseEverything(c)
        c.SetContrast(0)
        Assert.True(WaitFor(Function() Camera(c).Orientation = 3 AndAlso Camera(c).Contrast = 0))
        c.ExitControl()

        Using app As RegistryKey = Registry.CurrentUser.OpenSubKey(MenuKey & "\" & m_app)
            Assert.Equal({"2", "2", "2", "0", "3", "0", "0"}, {"Colormode", "Resolution", "Filter", "Laser", "Orientation", "Sound", "WhiteBalance"}.Select(Function(n) CStr(app.GetValue(n))).ToArray())
        End Using

        Dim d As CamControl = Open()
        Dim cam As SimulatedCamera = Camera(d)
        Assert.True(WaitFor(Function() cam.Orientation = 3), $"orientation {cam.Orientation} {c.MainMenuButton_Orientation.Visible}")
        Assert.Equal({2, 200, 2, 0}, {cam.SaveColorMode, cam.SaveDPI, cam.Filter, cam.Laser})
        Assert.True(d.GraustufenToolStripMenuItem.Checked)
        ' a stored contrast of 0 is sent to the new camera (which starts at 50) as well
        Assert.True(WaitFor(Function() cam.Contrast = 0), $"contrast {cam.Contrast}")
    End Sub

    <Fact>
    Public Sub CapturesWriteTheFileAndInBookModeBothPages()
        Dim c As CamControl = Open()
        Dim ready As New List(Of String)
        AddHandler c.NotifyImageReady, Sub(name) ready.Add(Path.GetFileName(name))
        AddHandler c.SinglePageReady, Sub(i) ready.Add("page " & i)

        c.DPI300ToolstripMenuItem.PerformClick()
        Assert.True(WaitFor(Function() Camera(c).SaveDPI = 300))
        c.GetFrameSync(Path.Combine(m_folder, "one.jpg"))
        Using img As Image = Image.FromFile(Path.Combine(m_folder, "one.jpg"))
            Assert.Equal(New Size(60, 40), img.Size)
            Assert.Equal(300, CInt(img.HorizontalResolution))
        End Using

        c.BüchermodusToolStripMenuItem.PerformClick()
        Assert.True(WaitFor(Function() Camera(c).Bookmode = 1))
        c.GetFrameSync(Path.Combine(m_folder, "book.jpg"))
        Assert.False(File.Exists(Path.Combine(m_folder, "book.jpg")))
        Using left As New Bitmap(Path.Combine(m_folder, "book_left.jpg")), right As New Bitmap(Path.Combine(m_folder, "book_right.jpg"))
            Assert.True(left.GetPixel(15, 20).R > 200, "the left page is the white half")
            Assert.True(right.GetPixel(15, 20).R < 50, "the right page is the black half")
        End Using
        Assert.Equal({"one.jpg", "book_left.jpg", "page 0", "book_right.jpg", "page 1"}, ready)

        ' a capture that fails (no image in front of the camera) leaves no earlier file under the target's names
        File.WriteAllText(Path.Combine(m_folder, "book.jpg"), "an earlier scan")
        Environment.SetEnvironmentVariable(SimulatedCamera.ImagesVariable, Path.Combine(m_folder, "missing.png"))
        Assert.Equal(-1L, c.GetFrameSync(Path.Combine(m_folder, "book.jpg")))
        Assert.Empty(Directory.GetFiles(m_folder, "book*"))
    End Sub

    <Fact>
    Public Sub AClickOnTheLeftPartOfASplitButtonStepsItsChoice()
        Dim c As CamControl = Open()
        Dim b As ToolStripSplitButton = c.MainMenuButton_Resolution
        ' a click as the ToolStrip hands it to its item, in the ToolStrip's coordinates under Mono
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, b.Bounds.X + 5, b.Bounds.Y + 5, 0)
        For Each m As String In {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
            GetType(ToolStrip).GetMethod(m, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c.ToolStrip1, {e})
        Next
        ' the A3 camera steps from 300 to 100 dpi
        Assert.True(WaitFor(Function() Camera(c).SaveDPI = 100), $"dpi {Camera(c).SaveDPI}")
    End Sub

End Class
