Imports System.IO
Imports Xunit
Imports ZalteVex

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' The old value is kept so that Dispose can restore APPDATA after each test's own folder.
    ''' </summary>
    Private ReadOnly m_oldAppData As String = Environment.GetEnvironmentVariable("APPDATA")
    Private ReadOnly m_appData As String = NewTempFolder()

    Public Sub New()
        Environment.SetEnvironmentVariable("APPDATA", m_appData)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("APPDATA", m_oldAppData)
    End Sub

    ''' <summary>
    ''' Pump after Show lets the loading of saved settings finish before the test reads the
    ''' controls.
    ''' </summary>
    Private Shared Function Open() As Form1
        Dim f As New Form1()
        f.Show()
        Pump()
        Return f
    End Function

    <Fact>
    Public Sub ChangedSettingsAreSavedOnCloseAndShownAtTheNextStart()
        Dim f As Form1 = Open()
        ' With an empty APPDATA folder, the form starts at 300 dpi, Colour and AutoCrop on.
        Assert.Equal(300D, f.NUD_DPI.Value)
        Assert.Equal("Colour", f.CB_Colormode.Text)
        Assert.True(f.CHK_AutoCrop.Checked)

        f.NUD_DPI.Value = 600
        f.CB_Colormode.SelectedIndex = 1
        f.CB_Button1Colormode.SelectedIndex = 2
        f.CB_Button2Colormode.SelectedIndex = 1
        f.CB_Button3Colormode.SelectedIndex = 0
        f.NUD_Rotation.Value = 180
        f.CHK_AutoCrop.Checked = False
        f.NUD_TimeoutPreview.Value = 7
        f.NUD_TimeoutSizeSelection.Value = 9
        f.TB_TargetFolder.Text = m_appData
        f.CHK_ShowFileExplorerAfterSave.Checked = True
        f.CB_Language.Text = "german"
        ' Close itself writes the settings file; nothing else saves.
        f.Close()

        Dim strFile As String = Path.Combine(m_appData, "ZalteVex", "ZalteVexProgramSettings.xml")
        Assert.Contains("<DPI>600</DPI>", File.ReadAllText(strFile))

        Dim g As Form1 = Open()
        Assert.Equal(600D, g.NUD_DPI.Value)
        ' The stored value is the list index plus one: index 1 is kept as 2 and index 2 as 3.
        Assert.Equal(2, g.Settings.Colormode)
        Assert.Equal(3, g.Settings.Button1Colormode)
        ' Index 1 reads back as Grey and index 0 as Colour.
        Assert.Equal("Grey", g.CB_Button2Colormode.Text)
        Assert.Equal("Colour", g.CB_Button3Colormode.Text)
        Assert.Equal(180D, g.NUD_Rotation.Value)
        Assert.False(g.CHK_AutoCrop.Checked)
        Assert.Equal(7D, g.NUD_TimeoutPreview.Value)
        Assert.Equal(9D, g.NUD_TimeoutSizeSelection.Value)
        Assert.Equal(m_appData, g.TB_TargetFolder.Text)
        Assert.True(g.CHK_ShowFileExplorerAfterSave.Checked)
        Assert.Equal("german", g.CB_Language.Text)
        g.Close()
    End Sub

End Class
