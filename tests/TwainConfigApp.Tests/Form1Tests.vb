Imports System.IO
Imports TwainConfigApp
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Keeps APPDATA as it was before the test so that Dispose can put it back. xUnit builds a new
    ''' instance for every test, so each test saves and restores it around its own run.
    ''' </summary>
    Private ReadOnly m_oldAppData As String = Environment.GetEnvironmentVariable("APPDATA")
    ''' <summary>
    ''' APPDATA points here while the test runs, and the form keeps TwainConfig.txt below it (see
    ''' UserFile).
    ''' </summary>
    Private ReadOnly m_appData As String = NewTempFolder()

    Public Sub New()
        Environment.SetEnvironmentVariable("APPDATA", m_appData)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("APPDATA", m_oldAppData)
    End Sub

    Private ReadOnly Property UserFile As String
        Get
            Return Path.Combine(m_appData, "SceyeTwain", "TwainConfig.txt")
        End Get
    End Property

    ''' <summary>
    ''' Show is followed by Pump, so the work done on opening is over before the caller checks any
    ''' control. That work includes the prompt about a found file.
    ''' </summary>
    Private Shared Function Open() As Form1
        Dim f As New Form1()
        f.Show()
        Pump()
        Return f
    End Function

    Private Shared Sub CloseWithoutPrompt(f As Form1)
        AnswerNextWindow("Yes")
        f.Close()
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ChoosingValuesBuildsThePreviewAndSavingWritesItForTheNextStart()
        Dim f As Form1 = Open()
        ' Each selection change rebuilds the preview in TextBox1 at once.
        f.CB_Light.SelectedIndex = 2
        f.CB_Colormode.SelectedIndex = 3
        Assert.Contains("<Light>", f.TextBox1.Text)
        Assert.Contains("<Colormode>", f.TextBox1.Text)
        Dim preview As String = f.TextBox1.Text

        ' Button1 saves. The file must hold exactly the preview text, and after that the form
        ' counts as unchanged.
        f.Button1.PerformClick()
        Assert.Equal(preview, File.ReadAllText(UserFile))
        f.Close()
        Assert.True(f.IsDisposed, "a saved configuration closes without a prompt")

        ' the next start offers the saved file and takes its values
        Dim seen = AnswerNextWindow("Yes")
        ' The answer is arranged before Open because the found-file prompt comes up while the form
        ' opens.
        Dim g As Form1 = Open()
        Assert.Contains("Konfiguration gefunden", seen)
        Assert.Equal(2, g.CB_Light.SelectedIndex)
        Assert.Equal(3, g.CB_Colormode.SelectedIndex)
        Assert.Equal(preview, g.TextBox1.Text)
        g.Close()
    End Sub

    <Fact>
    Public Sub DecliningTheFoundFileKeepsTheDefaults()
        Directory.CreateDirectory(Path.GetDirectoryName(UserFile))
        File.WriteAllText(UserFile, "<TwainConfiguration><Light>2</Light></TwainConfiguration>")
        AnswerNextWindow("No")
        Dim f As Form1 = Open()
        ' The file asks for Light 2, but the prompt was declined, so the default index 0 stays.
        Assert.Equal(0, f.CB_Light.SelectedIndex)
        f.Close()

        ' a hand-edited file with a value out of range: the error is shown and what came before it is taken
        File.WriteAllText(UserFile, "<TwainConfiguration><Light>1</Light><NoiseRemoval>99</NoiseRemoval></TwainConfiguration>")
        ' The handler for the found-file question first arranges OK for the error message that
        ' appears only after Yes. It then clicks Yes itself, and errors receives what the error
        ' window showed.
        Dim errors As List(Of String) = Nothing
        AnswerNextWindow("", Sub(d)
                                 errors = AnswerNextWindow("OK")
                                 AllControls(d).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick()
                             End Sub)
        Dim g As Form1 = Open()
        Assert.Contains("Fehler", errors)
        ' Light 1 in the file gives SelectedIndex 2, so the file value and the list index differ.
        Assert.Equal(2, g.CB_Light.SelectedIndex)
        g.Close()
        Assert.True(g.IsDisposed, "nothing was changed after loading")
    End Sub

    <Fact>
    Public Sub ClosingWithUnsavedChangesAsksAndNoKeepsTheWindowOpen()
        Dim f As Form1 = Open()
        f.CB_Laser.SelectedIndex = 1
        ' No must keep the form: after Close and Pump it is not disposed and nothing has been
        ' saved.
        Dim seen = AnswerNextWindow("No")
        f.Close()
        Pump()
        Assert.NotEmpty(seen)
        Assert.False(f.IsDisposed)
        Assert.False(File.Exists(UserFile))
        CloseWithoutPrompt(f)
        Assert.True(f.IsDisposed)
    End Sub

End Class
