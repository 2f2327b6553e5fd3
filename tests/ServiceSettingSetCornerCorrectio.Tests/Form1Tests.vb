Imports System.IO
Imports System.Reflection
Imports Newtonsoft.Json.Linq
Imports ServiceSetting_SetCornerCorrection
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test writes the settings JSON, opens the corner correction form on it and closes the form
''' at the end; PROGRAMDATA is redirected per instance, as in the other form tests.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly m_oldProgramData As String = Environment.GetEnvironmentVariable("PROGRAMDATA")
    Private ReadOnly m_settingsFile As String = Path.Combine(NewTempFolder(), "SC_sceye_service", "ServiceSettings.json")

    Public Sub New()
        ' the camera service stand-in keeps its settings under PROGRAMDATA
        Environment.SetEnvironmentVariable("PROGRAMDATA", Path.GetDirectoryName(Path.GetDirectoryName(m_settingsFile)))
        Directory.CreateDirectory(Path.GetDirectoryName(m_settingsFile))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PROGRAMDATA", m_oldProgramData)
    End Sub

    Private Function Open(settings As String) As Form1
        File.WriteAllText(m_settingsFile, settings)
        Dim f As New Form1()
        f.Show()
        Pump()
        Return f
    End Function

    <Fact>
    Public Sub ShowsTheServiceValueAndTheSliderSetsIt()
        ' Binarize_New is included to check that writing the corner value leaves other keys in
        ' place.
        Dim f As Form1 = Open("{""OptimizeWhiteTuning_Param5"":""170"",""Binarize_New"":""1""}")
        Assert.Equal(170, f.TrackBar1.Value)
        Assert.Equal("Corner correction value: 170", f.InfoLabel1.Text)

        f.TrackBar1.Value = 150
        ' Assigning Value raises no Scroll event, so OnScroll is invoked to run the slider's
        ' handling.
        f.TrackBar1.GetType().GetMethod("OnScroll", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.TrackBar1, {EventArgs.Empty})
        Assert.Equal("Corner correction value: 150", f.InfoLabel1.Text)
        ' The file is parsed again: 150 replaced the old value, and Binarize_New is still 1.
        Dim stored As JObject = JObject.Parse(File.ReadAllText(m_settingsFile))
        Assert.Equal("150", CStr(stored("OptimizeWhiteTuning_Param5")))
        Assert.Equal("1", CStr(stored("Binarize_New")))
        f.Close()
    End Sub

    <Theory>
    <InlineData("{""OptimizeWhiteTuning_Param5"":""250""}")>
    <InlineData("{""OptimizeWhiteTuning_Param5"":""abc""}")>
    <InlineData("{}")>
    Public Sub AValueOutside100To200OrMissingShows130(settings As String)
        ' Each case falls back to 130: 250 is rejected while 150 and 170 are accepted, abc is not
        ' a number, and {} has no key.
        Dim f As Form1 = Open(settings)
        Assert.Equal(130, f.TrackBar1.Value)
        Assert.Equal("Corner correction value: 130", f.InfoLabel1.Text)
        f.Close()
    End Sub

End Class
