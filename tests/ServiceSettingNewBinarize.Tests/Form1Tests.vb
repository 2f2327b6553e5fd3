Imports System.IO
Imports System.Reflection
Imports Newtonsoft.Json.Linq
Imports ServiceSetting_NewBinarize
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test writes its own settings JSON before opening the form and closes the form at the end;
''' PROGRAMDATA points at a new temporary folder for each instance.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly m_oldProgramData As String = Environment.GetEnvironmentVariable("PROGRAMDATA")
    Private ReadOnly m_settingsFile As String = Path.Combine(NewTempFolder(), "SC_sceye_service", "ServiceSettings.json")

    Public Sub New()
        ' the camera service stand-in keeps its settings under PROGRAMDATA
        Environment.SetEnvironmentVariable("PROGRAMDATA", Path.GetDirectoryName(Path.GetDirectoryName(m_settingsFile)))
        ' Only the folder is created here; Open writes the file.
        Directory.CreateDirectory(Path.GetDirectoryName(m_settingsFile))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PROGRAMDATA", m_oldProgramData)
    End Sub

    ''' <summary>
    ''' The file must be written before the form is created, since the form reads it while opening;
    ''' Pump lets that finish.
    ''' </summary>
    Private Function Open(settings As String) As Form1
        File.WriteAllText(m_settingsFile, settings)
        Dim f As New Form1()
        f.Show()
        Pump()
        Return f
    End Function

    Private Function Stored(name As String) As String
        Return CStr(JObject.Parse(File.ReadAllText(m_settingsFile))(name))
    End Function

    <Fact>
    Public Sub ShowsTheActiveMethodAndThreshold()
        ' Binarize_New 1 selects the new method's status text; Binarize_Param2 200 sets both the
        ' slider and the text box.
        Dim f As Form1 = Open("{""Binarize_New"":""1"",""Binarize_Param2"":""200""}")
        Assert.Equal("currently active: new method", f.ToolStripStatusLabel1.Text)
        Assert.Equal(200, f.TrackBar1.Value)
        Assert.Equal("200", f.TextBox1.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub WithoutTheSettingsTheOldMethodAnd145AreShown()
        ' With both keys missing, the old method and a threshold of 145 are shown.
        Dim f As Form1 = Open("{}")
        Assert.Equal("currently active: old method", f.ToolStripStatusLabel1.Text)
        Assert.Equal("145", f.TextBox1.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub TheOldMethodButtonSwitchesToIt()
        Dim f As Form1 = Open("{""Binarize_New"":""1"",""Binarize_Param2"":""200""}")
        ' Button1 writes Binarize_New 0 and leaves the threshold of 200 as it was.
        f.Button1.PerformClick()
        Assert.Equal("0", Stored("Binarize_New"))
        Assert.Equal("200", Stored("Binarize_Param2"))
        Assert.Equal("currently active: old method", f.ToolStripStatusLabel1.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub TheNewMethodButtonSwitchesToItWithTheSliderThreshold()
        Dim f As Form1 = Open("{""Binarize_New"":""0"",""Binarize_Param2"":""145""}")
        ' Assigning Value raises no Scroll event, so nothing is written until the button takes the
        ' slider's 180 instead of the stored 145.
        f.TrackBar1.Value = 180
        f.Button2.PerformClick()
        Assert.Equal("1", Stored("Binarize_New"))
        Assert.Equal("180", Stored("Binarize_Param2"))
        Assert.Equal("currently active: new method", f.ToolStripStatusLabel1.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub TheSliderSendsTheThreshold()
        Dim f As Form1 = Open("{""Binarize_New"":""0"",""Binarize_Param2"":""145""}")
        f.TrackBar1.Value = 90
        ' OnScroll is invoked by reflection, as a user's drag would raise it; only the threshold
        ' changes in the file, the method stays 0, and the text box follows.
        f.TrackBar1.GetType().GetMethod("OnScroll", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.TrackBar1, {EventArgs.Empty})
        Assert.Equal("90", Stored("Binarize_Param2"))
        Assert.Equal("0", Stored("Binarize_New"))
        Assert.Equal("90", f.TextBox1.Text)
        f.Close()
    End Sub

End Class
