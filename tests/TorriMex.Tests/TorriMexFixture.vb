' Shared start of TorriMex for every test of this project: one Form1 per test process, started as
' My.Application starts it (the default instance), with the camera and the archive engine opened
' behind their licence checks through the stand-ins' test-only doors.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports SC_MVCAM1Lib

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Public Module TorriMexApp

    ''' <summary>The engine stand-in's test-only export (no program declares it): the next Init succeeds.</summary>
    <DllImport("SceyeSphereToolbox.dll", CallingConvention:=CallingConvention.Cdecl)>
    Private Function TestOnly_AllowNextInit() As Integer
    End Function

    Private s_form As Form1
    ''' <summary>The folder whose images the simulated camera sees.</summary>
    Public CameraImages As String
    ''' <summary>Exceptions that reached the message loop (the program's unhandled errors).</summary>
    Public ReadOnly Errors As New List(Of Exception)

    ''' <summary>The main window, started once (first call) and running on the test thread.</summary>
    Public Function Start() As Form1
        If s_form IsNot Nothing AndAlso Not s_form.IsDisposed Then Return s_form
        ' fresh user data folders under the start script's base, so each run begins with an empty workspace
        Dim base As String = NewTempFolder()
        ' (Mono's GetFolderPath(ApplicationData), where the archive lives, is XDG_CONFIG_HOME)
        For Each v As String In {"APPDATA", "LOCALAPPDATA", "TEMP", "TMP", "XDG_CONFIG_HOME"}
            Directory.CreateDirectory(Path.Combine(base, v))
            Environment.SetEnvironmentVariable(v, Path.Combine(base, v))
        Next
        CameraImages = Path.Combine(base, "camera")
        Directory.CreateDirectory(CameraImages)
        Using bmp As New Bitmap(320, 240), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            g.FillRectangle(Brushes.DarkBlue, 40, 30, 200, 150)
            bmp.Save(Path.Combine(CameraImages, "page.png"), Imaging.ImageFormat.Png)
        End Using
        Environment.SetEnvironmentVariable(SimulatedCamera.ImagesVariable, CameraImages)
        Environment.SetEnvironmentVariable(SimulatedCamera.SerialVariable, "SC_53X_1000_2345")
        TorriMex.My.MyApplication.ConfigureLogging(Path.Combine(base, "APPDATA", "TorriMex.log"))
        SimulatedCamera.AcceptLicenceForTests = True
        AddHandler Application.ThreadException, Sub(o, e) Errors.Add(e.Exception)
        TestOnly_AllowNextInit()
        ' not a first start (this version ran before) and no crash token left by a killed test run
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Telratro\Sceye6\sceye-DocsAndPages")
            key.SetValue("CurrentVersion", GetType(Form1).Assembly.GetName().Version.ToString())
            key.DeleteValue("Running", False)
        End Using
        ' an AUTISTA installation (marker beside the program) shows a one-time calibration hint: close it
        Dim hints As New Timer With {.Interval = 100}
        AddHandler hints.Tick, Sub()
                                   For Each w In Application.OpenForms.OfType(Of frmSimpleMessage)().Where(Function(x) x.Visible AndAlso x.Modal).ToList()
                                       w.Close()
                                   Next
                               End Sub
        hints.Start()
        s_form = TorriMex.My.MyProject.Forms.Form1
        s_form.Show()
        Assert(WaitFor(Function() s_form.CamControl1.GetConnectionStatus() = 3 AndAlso FieldOf(Of Boolean)(s_form, "m_bFormLoadComplete"), 30000), "Form1 did not load: " & String.Join(vbLf, Errors))
        Pump(1500)
        hints.Dispose()
        Return s_form
    End Function

    Private Sub Assert(condition As Boolean, message As String)
        If Not condition Then Throw New Exception(message)
    End Sub

    ''' <summary>A private field of the program's object (read or written by a test to check the job's result).</summary>
    Public Function FieldOf(Of T)(obj As Object, name As String) As T
        Const all As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        ' a WithEvents field is a property over the field "_name"
        Dim f As FieldInfo = If(obj.GetType().GetField(name, all), obj.GetType().GetField("_" & name, all))
        Return CType(f.GetValue(obj), T)
    End Function

    ''' <summary>Calls a private method of the program's object (the handler that a click or key runs).</summary>
    Public Function CallOf(obj As Object, name As String, ParamArray args() As Object) As Object
        Dim m As MethodInfo = obj.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).
            First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Return m.Invoke(obj, args)
    End Function

End Module
