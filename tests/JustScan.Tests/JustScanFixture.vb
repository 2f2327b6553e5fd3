Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports SC_MVCAM1Lib
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Starts JustScan's main window with a config made by the test, as the program starts it.</summary>
Public Class JustScanRun
    Implements IDisposable

    ''' <summary>
    ''' The window is built in the constructor but shown only by Show, so a test can prepare dialog
    ''' answers or files in between.
    ''' </summary>
    Public ReadOnly Form As MainForm
    ''' <summary>
    ''' Each run gets two fresh folders, which Config writes in as the paths of targets One and Two.
    ''' </summary>
    Public ReadOnly Target As String = NewTempFolder()
    Public ReadOnly Target2 As String = NewTempFolder()

    ''' <summary>%APPDATA%\Telratro\JustScan of this run (Mono takes ApplicationData from XDG_CONFIG_HOME).</summary>
    Public Shared Function ConfigFolder() As String
        Dim appData As String = Environment.GetEnvironmentVariable("APPDATA")
        ' Without APPDATA a new temp folder is made on every call.
        If String.IsNullOrEmpty(appData) Then appData = NewTempFolder()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", appData)
        Dim home As String = Environment.GetEnvironmentVariable("USERPROFILE")
        ' HOME follows USERPROFILE, so paths the program builds from the home folder match the
        ' Desktop\Scans folder that the shipped-config test builds from USERPROFILE.
        If Not String.IsNullOrEmpty(home) Then Environment.SetEnvironmentVariable("HOME", home)
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Telratro", "JustScan")
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>A config in the format LoadConfigFile reads: two targets (Target, Target2).</summary>
    Public Function Config(Optional filetype As String = "JPG", Optional filetype2 As String = "BMP", Optional multipage As Integer = 0,
                           Optional autoscan As Integer = 0, Optional autoSave As Integer = 0, Optional autoMinimize As Integer = 0,
                           Optional orientations As String = "") As String
        ' By default both orientations get -1 for width and height. The orientation test passes
        ' its own pair with sizes for index 1.
        If orientations = "" Then orientations = "<Orientation index=""0"" window_width=""-1"" window_height=""-1"" /><Orientation index=""1"" window_width=""-1"" window_height=""-1"" />"
        ' Every flag written as <name>1</name> is what the no-settings test turns to 0 with a
        ' regex. Target Two is the autoscan and Space target and has no folder button, and the
        ' tests rely on exactly this split.
        Return "<JustScan><Global>" &
            $"<ScanSettings color_mode=""1"" dpi=""300"" autoscan_mode=""{autoscan}"" autocrop_mode=""0"" whitebalance=""0"" fast_mode=""1"" led=""0"" laser=""0"" flash=""0"" sound=""1"" marker=""1"" autoscan_corner=""3"" filter=""1"" orientation=""1"" />" &
            $"<ScanSettingsAdv safe_autoscan=""0"" auto_save=""{autoSave}"" auto_save_time=""800"" />" &
            "<colormode>1</colormode><led>1</led><laser>1</laser><flash>1</flash><autoscan>1</autoscan><autocrop>1</autocrop><dpi>1</dpi><sound>1</sound>" &
            $"<resizable>1</resizable><autominimize>{autoMinimize}</autominimize><whitebalance>1</whitebalance><orientation>1</orientation>" &
            $"<MultiPageMode>{multipage}</MultiPageMode><Language>English</Language></Global>{orientations}" &
            $"<Target path=""{Target}"" name=""One"" guid=""g1"" filetype=""{filetype}"" quality=""7"" autoscan=""0"" spacetarget=""0"" folderbutton=""1"" autoname=""1"" />" &
            $"<Target path=""{Target2}"" name=""Two"" guid=""g2"" filetype=""{filetype2}"" quality=""7"" autoscan=""1"" spacetarget=""1"" folderbutton=""0"" autoname=""1"" />" &
            "</JustScan>"
    End Function

    ''' <summary>Writes the config (unless Nothing), points the simulated camera at images and shows the window.</summary>
    Public Sub New(Optional configXml As Func(Of JustScanRun, String) = Nothing, Optional unlockCamera As Boolean = True,
                   Optional images As String = Nothing)
        Dim folder As String = ConfigFolder()
        ' Old configs are removed, including the config_*.xml copies, so the first-run test finds
        ' exactly one kept config.
        For Each f As String In Directory.GetFiles(folder, "*.xml")
            File.Delete(f)
        Next
        ' The language file is overwritten each run, and the start test reads a label text from
        ' it.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "JustScan", "English.lng"), Path.Combine(folder, "English.lng"), True)
        ' With Nothing no config.xml exists, so the program starts down its first-run path.
        If configXml IsNot Nothing Then File.WriteAllText(Path.Combine(folder, "config.xml"), configXml(Me))
        Try
            Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Telratro\sceye6\JustScan")
                ' An empty TempFolder means no page buffer exists yet. An IOException from the
                ' shared registry is swallowed so the run still starts.
                key.SetValue("TempFolder", "")                      ' no page buffer yet
            End Using
        Catch ex As IOException                                     ' Mono's registry is shared by all runs of the machine
        End Try
        ' The camera reads images from this folder; the default is a single grey-20 image.
        Environment.SetEnvironmentVariable(SimulatedCamera.ImagesVariable, If(images, MakeImages(1)))
        SimulatedCamera.AcceptLicenceForTests = unlockCamera
        Form = New MainForm()
    End Sub

    Public Sub Show()
        Form.Show()
        ' The program gets 1200 ms of message pumping to finish its startup before the test looks
        ' at the window.
        Pump(1200)
    End Sub

    ''' <summary>A folder of n small images, image i filled with grey level 20 * (i + 1).</summary>
    Public Shared Function MakeImages(n As Integer) As String
        ' Image i is filled with 20 * (i + 1), so 11 images give 20..220. Any n of 13 or more
        ' would reach 260 and make Color.FromArgb throw.
        Dim folder As String = NewTempFolder()
        For i As Integer = 0 To n - 1
            Using b As New Bitmap(120, 80)
                Using g As Graphics = Graphics.FromImage(b)
                    g.Clear(Color.FromArgb(20 * (i + 1), 20 * (i + 1), 20 * (i + 1)))
                End Using
                ' The two-digit names, such as img00 and img10, keep file order equal to the index
                ' order.
                b.Save(Path.Combine(folder, $"img{i:00}.png"), Imaging.ImageFormat.Png)
            End Using
        Next
        Return folder
    End Function

    ''' <summary>Sends a key down through the application's message filters, as the keyboard does.</summary>
    Public Sub Key(k As Keys)
        ' 0x100 is the key-down message. Handing it to Application.FilterMessage reaches the
        ' program's message filters without the window needing focus.
        Dim m As Message = Message.Create(Form.Handle, &H100, CType(k, IntPtr), IntPtr.Zero)
        Application.FilterMessage(m)
    End Sub

    Public Sub KeyUp(k As Keys)
        ' 0x101 is the matching key-up. The first-run test uses it to release Ctrl after Ctrl+L.
        Dim m As Message = Message.Create(Form.Handle, &H101, CType(k, IntPtr), IntPtr.Zero)
        Application.FilterMessage(m)
    End Sub

    Public Function Tiles() As List(Of SaveTargetControl)
        Return AllControls(Form).OfType(Of SaveTargetControl)().ToList()
    End Function

    Public Shared Function Files(folder As String) As String()
        ' An ordinal sort gives the same order whatever the culture.
        Return Directory.GetFiles(folder).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The program's key filter stays registered after its window closes; a test run drops it.
        Dim input As Object = GetType(MainForm).GetField("_m_input_manager", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form)
        ' The filter is removed before closing, so keys sent by later tests never reach this
        ' disposed form.
        Application.RemoveMessageFilter(CType(input, IMessageFilter))
        Form.Close()
        Form.Dispose()
        Pump(100)
        ' The licence switch is shared state and goes back to False for the next run.
        SimulatedCamera.AcceptLicenceForTests = False
    End Sub
End Class
