Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports SC_MVCAM1Lib
Imports SceyeRegisterApp
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the wizard as its start command does (a switch on the command line) with the simulated camera
''' behind its licence check (the camera stand-in's test-only switch), and cleans up what a run leaves.
''' </summary>
Public MustInherit Class WizardTest
    Implements IDisposable

    ''' <summary>
    ''' The wizard shows this serial as "10002345" (see the step test).
    ''' </summary>
    Protected Const Serial As String = "SC_53X_1000_2345"
    ''' <summary>
    ''' The forms and timers a test creates are kept so that Dispose can close them and stop their
    ''' ticks.
    ''' </summary>
    Private ReadOnly m_forms As New List(Of Form1)
    Private ReadOnly m_timers As New List(Of Timer)

    Protected Sub New()
        ' The order matters: the camera must be set up and plugged in, and the registry and USB
        ' state file cleared, before a test starts a form.
        SimulatedCamera.AcceptLicenceForTests = True
        SimulatedCamera.SerialNumberString = Serial
        SimulatedCamera.Plug()
        ClearRegistry()
        File.Delete(Path.Combine(Environment.GetEnvironmentVariable("TEMP"), "USBSwitchCmd.state"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Timers are stopped before forms close, so no tick clicks buttons on boxes that are
        ' closing.
        m_timers.ForEach(Sub(t) t.Dispose())
        For Each f In m_forms
            If Not f.IsDisposed Then f.Close()
        Next
        Pump()
        ClearRegistry()
        SimulatedCamera.AcceptLicenceForTests = False
    End Sub

    Private Shared Sub ClearRegistry()
        ' Both spellings of the key are deleted, since the tests read and write both. False means
        ' a missing key is not an error.
        Registry.CurrentUser.DeleteSubKeyTree("Software\Telratro\Sceye6", False)
        Registry.CurrentUser.DeleteSubKeyTree("Software\Telratro\sceye6", False)
    End Sub

    ''' <summary>Shows Form1 as "SceyeRegisterApp.exe &lt;args&gt;" would.</summary>
    Protected Function Start(ParamArray args As String()) As Form1
        ' The application framework's non-public command line is replaced through reflection, so
        ' the new Form1 reads args as its switches. This has to happen before New Form1.
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.Instance Or BindingFlags.NonPublic) _
            .SetValue(Global.SceyeRegisterApp.My.MyProject.Application, New ReadOnlyCollection(Of String)(args))
        Dim f As New Form1()
        m_forms.Add(f)
        f.Show()
        ' The pause lets the form start its first step before the test looks at it.
        Pump(200)
        Return f
    End Function

    Protected Shared Function StepShown(f As Form1, page As TabPage) As Boolean
        ' WaitFor gives the wizard up to 5 seconds to reach the page.
        Return WaitFor(Function() f.BaseTabControl1.SelectedTab Is page, 5000)
    End Function

    ''' <summary>Types a licence and waits for the format check (every 500 ms) to show or hide the Activate button.</summary>
    Protected Shared Function TypeLicence(f As Form1, licence As String) As Boolean
        f.TextBox_Licence.Text = licence
        ' 700 ms covers at least one run of the 500 ms format check.
        Pump(700)
        Return f.Button_ActivateLicence.Visible
    End Function

    ''' <summary>
    ''' Answers each message box that opens from now until the test ends with OK; the list receives each
    ''' box's caption and text (Mono's message box draws its text itself: it is read from the box).
    ''' </summary>
    Protected Function AnswerMessages() As List(Of String)
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 50}
        ' The timer ticks on the UI thread whenever the test pumps, so it can click buttons on
        ' modal boxes.
        AddHandler t.Tick,
            Sub()
                ' The list is copied first because clicking a button closes boxes and changes
                ' OpenForms.
                For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    ' Only visible modal boxes are answered; the wizard itself and windows that
                    ' are not modal are left alone.
                    If Not box.Modal OrElse Not box.Visible OrElse TypeOf box Is Form1 Then Continue For
                    seen.Add(box.Text)
                    ' The box's text is read from its private msgbox_text field when that field
                    ' exists. Otherwise only the caption is recorded.
                    Dim text = box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                    If text IsNot Nothing Then seen.Add(CStr(text.GetValue(box)))
                    Dim ok As Button = AllControls(box).OfType(Of Button)().FirstOrDefault()
                    ' The first button found is clicked; a box with no button is closed.
                    If ok IsNot Nothing Then ok.PerformClick() Else box.Close()
                Next
            End Sub
        t.Start()
        m_timers.Add(t)
        Return seen
    End Function

    ''' <summary>Sets the factory mode flag (and a short wait between the USB switch commands).</summary>
    Protected Shared Sub InternalMode()
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Telratro\Sceye6")
            k.SetValue("InternalMode", "1")
            ' ReconnectSleep shortens the wait between the USB switch commands.
            k.SetValue("ReconnectSleep", "300")
        End Using
    End Sub
End Class

Public Class WizardSteps
    Inherits WizardTest

    <Fact>
    Public Sub WithoutCameraStepOneShowsAndPluggingInLeadsToTheLicenceStep()
        SimulatedCamera.Unplug()
        Dim f As Form1 = Start()
        Assert.Equal("Aktivierung einer Demo-Kamera", f.Text)
        Assert.True(StepShown(f, f.TabPage1))
        ' from the start only step 1 is enabled: "4. Fertig" can't be selected
        Assert.Equal({True, False, False, False}, f.BaseTabControl1.TabPages.Cast(Of TabPage)().Select(Function(p) p.Enabled))
        f.BaseTabControl1.SelectedTab = f.TabPage4
        Assert.Same(f.TabPage1, f.BaseTabControl1.SelectedTab)
        ' After waiting, it is still on step 1, which shows that the wizard stays there while no
        ' camera is connected.
        Pump(1200)
        Assert.Same(f.TabPage1, f.BaseTabControl1.SelectedTab)
        Assert.NotNull(f.PictureBox1.Image)

        SimulatedCamera.Plug()
        ' Plugging the camera in moves the wizard to step 2 by itself and fills in the serial and
        ' the placeholder licence.
        Assert.True(StepShown(f, f.TabPage2), "a connected camera leads to step 2")
        Assert.Equal("Sceye S-Nr. 10002345", f.TextBox_SerialNumber.Text)
        Assert.Equal("DLicXXX-XXXXX", f.TextBox_Licence.Text)
        ' the steps that the wizard has not reached can't be selected
        f.BaseTabControl1.SelectedTab = f.TabPage4
        Assert.Same(f.TabPage2, f.BaseTabControl1.SelectedTab)

        SimulatedCamera.Unplug()
        ' Unplugging goes back to step 1 and clears the serial.
        Assert.True(StepShown(f, f.TabPage1), "a camera pulled off leads back to step 1")
        Assert.Equal("", f.TextBox_SerialNumber.Text)
    End Sub

    <Fact>
    Public Sub TheActivateButtonShowsOnlyForALicenceOfTheModesFormat()
        Dim d As Form1 = Start("/Ready2Real")
        Assert.True(StepShown(d, d.TabPage2))
        Assert.False(d.Button_ActivateLicence.Visible)
        ' The format is a prefix, three digits, a dash and five digits. A different split, a
        ' letter among the digits or the other mode's prefix keeps the button hidden.
        Assert.True(TypeLicence(d, "DLic123-45678"))
        Assert.False(TypeLicence(d, "DLic12-345678"))
        Assert.False(TypeLicence(d, "DLic12A-45678"))
        Assert.False(TypeLicence(d, "ULic123-45678"))
        d.Close()

        ' /Autoscan asks for a ULic and drops TabPage3 from the steps.
        Dim u As Form1 = Start("/Autoscan")
        Assert.True(StepShown(u, u.TabPage2))
        Assert.Equal("ULicXXX-XXXXX", u.TextBox_Licence.Text)
        Assert.DoesNotContain(u.TabPage3, u.BaseTabControl1.TabPages.Cast(Of TabPage)())
        Assert.True(TypeLicence(u, "ULic123-45678"))
        Assert.False(TypeLicence(u, "DLic123-45678"))
    End Sub

    <Fact>
    Public Sub AWrongLicenceIsRefusedAndChangesNothing()
        Dim d As Form1 = Start()
        Assert.True(StepShown(d, d.TabPage2))
        Assert.True(TypeLicence(d, "DLic123-45678"))
        Dim seen As List(Of String) = AnswerMessages()
        d.Button_ActivateLicence.PerformClick()
        Assert.True(WaitFor(Function() seen.Count > 0))
        Assert.Contains("Wrong DLic for this serial number.", seen)
        ' A refused DLic leaves the camera serial unchanged, and the wizard stays on step 2.
        Assert.Equal(Serial, SimulatedCamera.SerialNumberString)
        Pump(700)
        Assert.Same(d.TabPage2, d.BaseTabControl1.SelectedTab)
        d.Close()

        Dim u As Form1 = Start("/Presenter")
        Assert.True(StepShown(u, u.TabPage2))
        Assert.True(TypeLicence(u, "ULic123-45678"))
        seen.Clear()
        u.Button_ActivateLicence.PerformClick()
        Assert.True(WaitFor(Function() seen.Count > 0))
        Assert.Contains("Wrong ULic for Application.", seen)
        ' A refused ULic writes no registry key for the application.
        Assert.Null(Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye-presenter"))
        Assert.Same(u.TabPage2, u.BaseTabControl1.SelectedTab)
    End Sub

    <Fact>
    Public Sub AUserLicenceWithoutSerialNumberIsTakenUncheckedAndEndsTheWizard()
        ' "if serialnumber = 0 no serialnumber validation is possible" (Activate_Ulic)
        SimulatedCamera.SerialNumberString = "SC_53X_0000_0000"
        Dim u As Form1 = Start("/Autoscan")
        Assert.True(StepShown(u, u.TabPage2))
        Assert.Equal("", u.TextBox_SerialNumber.Text)
        Assert.True(TypeLicence(u, "ULic123-45678"))
        u.Button_ActivateLicence.PerformClick()
        Assert.True(StepShown(u, u.TabPage4))
        Assert.Equal("Autoscan", u.LabelSceyeTyp.Text)
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye-autoscan")
            Assert.Equal("ULic123-45678", k.GetValue("UserLic"))
        End Using
        ' OK on the last step closes and disposes the form.
        u.OK_Button.PerformClick()
        Assert.True(u.IsDisposed)
    End Sub

    <Fact>
    Public Sub AnUnknownSwitchEndsTheProgramAtOnce()
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SceyeRegisterApp.exe")
        ' The program is started as its own process under mono with an unknown switch; the test
        ' only checks that it exits within 30 seconds.
        Using p As Process = Process.Start(New ProcessStartInfo("mono", """" & exe & """ /Unknown") With {.UseShellExecute = False})
            Assert.True(p.WaitForExit(30000), "the program ended")
        End Using
    End Sub
End Class
