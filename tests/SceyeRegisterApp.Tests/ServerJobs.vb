Imports System.IO
Imports System.Net
Imports SC_MVCAM1Lib
Imports SceyeRegisterApp
Imports Xunit

''' <summary>The jobs that ask the vendor's web services (the XML-RPC server stand-in): online licence and factory mode.</summary>
Public Class ServerJobs
    Inherits WizardTest
    Implements IClassFixture(Of ServerFixture)

    Private ReadOnly m_server As ServerFixture

    Public Sub New(server As ServerFixture)
        m_server = server
        ' Each test starts with one device line: serial, tab, type, tab and an empty last field.
        ' The factory test expects the server to fill that last field.
        File.WriteAllText(Path.Combine(server.Data, "devices.txt"), "10002345" & vbTab & "10S" & vbTab & vbLf)
    End Sub

    <Fact>
    Public Sub TheLicenceServerRefusesAndWithoutInternetTheUserIsToldToEnterItManually()
        Dim f As Form1 = Start()
        Assert.True(StepShown(f, f.TabPage2))
        f.Button_GetLicence.PerformClick()
        Assert.Equal("", f.TextBox_Licence.Text)
        ' After the format check has run, the empty licence keeps the Activate button hidden.
        Pump(700)
        Assert.False(f.Button_ActivateLicence.Visible)

        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        ' A proxy at port 1 makes the licence request fail. DefaultWebProxy is process-wide, so
        ' Finally puts the old proxy back.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:1") ' nothing listens there
        Try
            Dim seen = AnswerMessages()
            f.Button_GetLicence.PerformClick()
            Assert.True(WaitFor(Function() seen.Count > 0))
            Assert.Contains("Error accessing internet." & vbCrLf & "Please enter DLic manually.", seen)
            ' When the request fails, the licence box falls back to the placeholder.
            Assert.Equal("DLicXXX-XXXXX", f.TextBox_Licence.Text)
        Finally
            WebRequest.DefaultWebProxy = proxy
        End Try
    End Sub

    <Fact>
    Public Sub FactoryModeWritesTheTypeTheServerWantsAndSwitchesTheUsbPort()
        InternalMode()
        ' Answering is set up before Start because factory mode runs as soon as the form opens; no
        ' message may appear.
        Dim seen = AnswerMessages()
        Dim f As Form1 = Start()
        Assert.True(WaitFor(Function() f.IsDisposed OrElse seen.Count > 0, 15000))
        Assert.Empty(seen)
        Assert.True(f.IsDisposed, "factory mode closes by itself")
        Assert.Equal("SC_53S_1000_2345", SimulatedCamera.SerialNumberString)
        ' the server learnt the type the camera had, and the USB switch was cut and joined again
        Assert.Equal("10002345" & vbTab & "10S" & vbTab & "10X", File.ReadAllLines(Path.Combine(m_server.Data, "devices.txt"))(0))
        ' The state file was deleted in the constructor, so the "0" here was written by this run.
        Assert.Equal("0", File.ReadAllText(Path.Combine(Environment.GetEnvironmentVariable("TEMP"), "USBSwitchCmd.state")))
    End Sub

    <Fact>
    Public Sub FactoryModeRefusesACameraWithoutSerialNumber()
        InternalMode()
        ' A second line for serial 0 goes with the camera serial below, which has all-zero number
        ' groups.
        File.AppendAllText(Path.Combine(m_server.Data, "devices.txt"), "0" & vbTab & "10S" & vbTab & vbLf)
        SimulatedCamera.SerialNumberString = "SC_53X_0000_0000"
        Dim seen = AnswerMessages()
        Dim f As Form1 = Start()
        Assert.True(WaitFor(Function() seen.Count > 0))
        Assert.Contains("Error iSerial <= 0", seen)
        Assert.True(WaitFor(Function() f.IsDisposed))
        ' After the refusal the form closes, and the camera serial is left as it was.
        Assert.Equal("SC_53X_0000_0000", SimulatedCamera.SerialNumberString)
    End Sub
End Class
