' The licence panel of the options dialog (ctrlSceyeLicense / ctrlSceyeSetup) and the
' manual licence entry. The licence checks stay in force: the engine validates no key and the
' licence server stand-in refuses, so these tests walk the refusal paths.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Microsoft.Win32
Imports SC_MVCAM1Lib
Imports Xunit

Public Class LicenceTests
    Private Const Sn As String = "10002345" ' the 8 digits of the simulated camera's serial SC_53X_1000_2345
    Private ReadOnly F As Form1 = TorriMexApp.Start()
    ''' <summary>
    ''' The helper is a private field of the shared main window, so settings and licence queries go
    ''' to the same instance the program uses.
    ''' </summary>
    Private ReadOnly TB As ToolboxHelper = FieldOf(Of ToolboxHelper)(F, "m_toolboxHelper")

    ''' <summary>Options → licence tab: the setup control inside the dialog's licence panel.</summary>
    Private Function OpenLicencePanel() As ctrlSceyeSetup
        ' Runs the ribbon's Extras → Settings handler directly, without a click.
        CallOf(F.MyAutoscanRibbon1, "RButton_Extras_Settings_ButtonClicked", False)
        Dim dlg As frmOptions = OptionsTests.WithEventsOf(Of frmOptions)(F, "m_frmOptionsDialog")
        ' Single throws unless exactly one setup control sits in the licence panel.
        Dim setup As ctrlSceyeSetup = dlg.CtrlSceyeLicense1.PanelSceyeSetupInner.Controls.OfType(Of ctrlSceyeSetup)().Single()
        ' The online-check button becomes enabled only once the panel has found the camera.
        Assert.True(WaitFor(Function() setup.B_CheckOnline.Enabled), "the panel did not find the camera")
        Return setup
    End Function

    Private Sub CloseOptions()
        OptionsTests.WithEventsOf(Of frmOptions)(F, "m_frmOptionsDialog").Btn_Cancel.PerformClick()
    End Sub

    Private Shared Function Rows(setup As ctrlSceyeSetup) As String()
        ' Each row reads as name=state, for example "Autoscan=not active".
        Return setup.LV_Lics.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & "=" & i.SubItems(1).Text).ToArray()
    End Function

    Private Function Licensed(feature As String) As Boolean
        Dim status As String = "", source As String = "", until As String = ""
        ' The query key is "LICFILE|10002345|" plus the feature. A feature counts as licensed when
        ' the call returns a positive number or the status starts with OK| or PENDING|.
        Return TB.License_Query("LICFILE|" & Sn & "|" & feature, status, source, until) > 0 OrElse status.StartsWith("OK|") OrElse status.StartsWith("PENDING|")
    End Function

    <Fact>
    Public Sub LicencePanel_StatusList_OnlineCheckRefused_CalibrationDownloaded()
        Dim setup As ctrlSceyeSetup = OpenLicencePanel()
        Assert.Equal({"Autoscan=not active", "PdfPlus=not active"}, Rows(setup))
        Assert.Equal("SNR: " & Sn, setup.LabelSerial2.Text)
        ' The check flag, camera feature 15 and the lens file are reset first. The asserts after
        ' the visit can then pass only through the download.
        TB.SetSetting("DBCheck_" & Sn, "0")
        F.CamControl1.Device.SpecialFeatures.Remove(15)
        Dim lensFile As String = Path.Combine(Environment.GetEnvironmentVariable("ALLUSERSPROFILE"), "Telratro", "LensCorrection", Sn & ".png")
        File.Delete(lensFile)

        ' one visit of the online check: first against the licence server stand-in, which refuses and
        ' knows no calibration image (404), then against a host that has the image
        Dim downloadEnabled As Boolean = True, states As String = ""
        Dim refused As New List(Of String), downloaded As New List(Of String), requests As New List(Of String)
        ' The dialog is modal, so the click further down blocks until it closes. The handler is
        ' armed first and runs inside that modal loop.
        OptionsTests.OnDialog(Of frmCheckDataOnline)(
            Sub(w)
                ' First visit: the licence server refuses. Its message boxes are answered and
                ' their texts kept.
                Using server As New ServerFixture(), boxes As New MessageBoxAnswers()
                    w.ButtonCheckOnline.PerformClick()
                    ' After the refusal, the download button must stay disabled.
                    downloadEnabled = w.ButtonDownload.Enabled
                    refused.AddRange(boxes.Texts)
                End Using
                ' The host replaces the default web proxy while it lives, so the second check's
                ' requests reach it.
                Using host As New CalibrationHost(), boxes As New MessageBoxAnswers()
                    w.ButtonCheckOnline.PerformClick()
                    ' The third column of each row, joined in order, gives the expected "0,0,1".
                    states = String.Join(",", w.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(2).Text))
                    w.ButtonDownload.PerformClick()
                    ' The download finishes after the click returns, so the test waits up to 20 s
                    ' for the success box. The text is matched exactly as the program spells it.
                    WaitFor(Function() boxes.Texts.Contains("Download of reference image successfull!"), 20000)
                    downloaded.AddRange(boxes.Texts)
                    requests.AddRange(host.Requests)
                End Using
                w.ButtonClose.PerformClick()
            End Sub)
        ' Blocks until the handler above has clicked the check dialog's Close.
        setup.B_CheckOnline.PerformClick()
        ' the check's Close ends the dialog: the options dialog and then the main window take input again
        Dim options As frmOptions = OptionsTests.WithEventsOf(Of frmOptions)(F, "m_frmOptionsDialog")
        Assert.True(options.Enabled, "the options dialog stayed disabled")
        Assert.Contains("There are no calibration data for this device!", refused)
        Assert.False(downloadEnabled)
        Assert.Equal("0,0,1", states)                                       ' calibration image available, no licence
        ' Entries may be Nothing when a box has no readable message field, hence the guard before
        ' Contains.
        Assert.Contains(downloaded, Function(t) t IsNot Nothing AndAlso t.Contains("Not able to retrieve online license."))
        Assert.Contains("Download of reference image successfull!", downloaded)
        ' The host records path and query. This shows the program reported the downloaded
        ' calibration for this serial with status 1.
        Assert.Contains("/lenscorrection.php?serial=" & Sn & "&status=1", requests)
        Assert.True(File.Exists(lensFile))
        Assert.Equal(1, F.CamControl1.Device.GetSpecialFeature(15))      ' ReloadLensCorrectionFile reached the camera
        Assert.Equal("1", TB.GetSetting("DBCheck_" & Sn, ""))           ' RefImageChecked reached Form1
        Assert.Contains("Calibration data=aktiv", Rows(setup))
        Assert.False(Licensed("ASCN"))
        CloseOptions()
        Assert.True(F.Enabled, "the main window stayed disabled")
    End Sub

    <Fact>
    Public Sub ManualLicenceEntry_RefusesWrongCodes()
        ' from the licence panel: a well-formed but wrong code is refused by the engine
        Dim setup As ctrlSceyeSetup = OpenLicencePanel()
        Using boxes As New MessageBoxAnswers()
            ' The handler waits until the dialog has filled in the serial, enters a well-formed
            ' code, submits it, then cancels to close the dialog.
            OptionsTests.OnDialog(Of frmEnterLicenseManually)(Sub(d)
                                                                   WaitFor(Function() d.TBox_SerialNumber.Text = Sn)
                                                                   d.TBox_Autoscan_Ulic.Text = "123-45678"
                                                                   d.Btn_OK.PerformClick()
                                                                   d.Btn_Cancel.PerformClick()
                                                               End Sub)
            setup.B_CheckManual.PerformClick()
            ' Texts holds both the title and the message of each box, so the message is found
            ' among them.
            Assert.Contains("registration of autoscan failed", boxes.Texts)
        End Using
        Assert.False(Licensed("ASCN"))
        ' Only the first two rows are compared, because further rows such as the calibration state
        ' may follow.
        Assert.Equal({"Autoscan=not active", "PdfPlus=not active"}, Rows(setup).Take(2))
        CloseOptions()

        ' Ctrl+Alt+M in the main window: a code of the wrong length, then a wrong code
        Using boxes As New MessageBoxAnswers()
            OptionsTests.OnDialog(Of frmEnterLicenseManually)(Sub(d)
                                                                   WaitFor(Function() d.TBox_SerialNumber.Text = Sn)
                                                                   d.TBox_Autoscan_Ulic.Text = "12"
                                                                   d.Btn_OK.PerformClick()
                                                                   d.TBox_Autoscan_Ulic.Text = "12345678"
                                                                   d.Btn_OK.PerformClick()
                                                                   d.Btn_Cancel.PerformClick()
                                                               End Sub)
            ' Calls the key handler directly with Ctrl+Alt+M, the shortcut that opens the same
            ' manual-entry dialog.
            CallOf(F, "Form1_KeyUp", F, New KeyEventArgs(Keys.M Or Keys.Control Or Keys.Alt))
            ' Keeping only entries that contain a space drops Nothing and one-word titles. What
            ' remains is the two refusal messages in the order the codes were tried.
            Assert.Equal({"autoscan ulic not valid", "registration failed"}, boxes.Texts.Where(Function(t) t IsNot Nothing AndAlso t.Contains(" ")))
        End Using
        Assert.False(Licensed("ASCN"))
    End Sub

    <Fact>
    Public Sub LicenceFileImport_StoresCalibrationButRefusesLicence()
        ' An 8×8 PNG is embedded in the licence file as Base64 lens-correction data.
        Dim png As New MemoryStream()
        Using bmp As New Bitmap(8, 8)
            bmp.Save(png, Imaging.ImageFormat.Png)
        End Using
        Dim file As String = Path.Combine(NewTempFolder(), "camera.sceye_license")
        ' The file carries the simulated camera's serial, two licence codes the engine will
        ' refuse, and the calibration image.
        IO.File.WriteAllText(file, "<TorriMex><SerialNumber>" & Sn & "</SerialNumber><AutoscanLicense>ULic123-45678</AutoscanLicense>" &
                             "<PdfPlusLicense>ULic876-54321</PdfPlusLicense><LensCorrectionData>" & Convert.ToBase64String(png.ToArray()) & "</LensCorrectionData></TorriMex>")
        TB.SetSetting("DBCheck_" & Sn, "0")
        F.CamControl1.Device.SpecialFeatures.Remove(15)

        Dim setup As ctrlSceyeSetup = OpenLicencePanel()
        ' The open-file dialog is answered by typing the file's path, before the import button
        ' opens it.
        AnswerNextWindow("", Sub(w) ChooseFile(w, file))
        setup.Btn_ImportLicenseInformation.PerformClick()

        Assert.True(IO.File.Exists(Path.Combine(Environment.GetEnvironmentVariable("PROGRAMDATA"), "Telratro", "LensCorrection", Sn & ".png")))
        Assert.Equal(1, F.CamControl1.Device.GetSpecialFeature(15))
        Assert.Equal("1", TB.GetSetting("DBCheck_" & Sn, ""))           ' LicenseChecked reached Form1
        Assert.False(Licensed("ASCN"))
        Assert.False(Licensed("PDFP"))
        Assert.Equal({"Autoscan=not active", "PdfPlus=not active"}, Rows(setup).Take(2))
        CloseOptions()
    End Sub

    <Fact>
    Public Sub DemoDeviceButton_StartsSceyeRegisterApp()
        ' the suite installed under InstPath
        Dim inst As String = NewTempFolder()
        ' Creates a symbolic link named RegisterApp in the temporary install folder, pointing at
        ' the test's base directory. The program then finds its helper under InstPath.
        Process.Start("ln", "-s """ & AppDomain.CurrentDomain.BaseDirectory & """ """ & Path.Combine(inst, "RegisterApp") & """").WaitForExit()
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\Telratro\sceye6")
            key.SetValue("InstPath", inst)
        End Using
        ' Process ids already running are recorded, so only processes started by the button count.
        Dim before As HashSet(Of Integer) = OptionsTests.Processes("SceyeRegisterApp.exe")
        Dim setup As ctrlSceyeSetup = OpenLicencePanel()
        Assert.False(setup.ButtonDemo.Visible)
        ' Form1's notice of a connected camera whose serial marks a demo device
        Dim demo As New clsSceyeDataObject With {.ConnectionState = 3, .SerialNumber = "SC_53R_1000_2345"}
        OptionsTests.WithEventsOf(Of frmOptions)(F, "m_frmOptionsDialog").NotifySceye(demo)
        Assert.True(WaitFor(Function() setup.ButtonDemo.Visible))
        setup.ButtonDemo.PerformClick()
        Dim started As New HashSet(Of Integer)
        Assert.True(WaitFor(Function()
                                started = OptionsTests.Processes("SceyeRegisterApp.exe")
                                started.ExceptWith(before)
                                Return started.Count > 0
                            End Function), "SceyeRegisterApp.exe was not started")
        For Each pid In started
            ' Started processes are killed so they do not outlive the test.
            Process.GetProcessById(pid).Kill()
        Next
        CloseOptions()
    End Sub

    ''' <summary>Types the file's path into the open-file dialog and confirms it.</summary>
    Friend Shared Sub ChooseFile(dialog As Form, file As String)
        ' The file-name box is the first ComboBox with DropDown style among all the dialog's
        ' controls.
        Dim box As Control = AllControls(dialog).First(Function(c) TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
        box.Text = file
        ' The ampersand mnemonic marker is removed before the button text is compared to "Open".
        AllControls(dialog).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
    End Sub

    ''' <summary>
    ''' A host with the calibration image of every camera (the HTTP proxy named for this test):
    ''' answers the image and lenscorrection.php, and 404 for anything else.
    ''' </summary>
    Private Class CalibrationHost
        Implements IDisposable
        ''' <summary>
        ''' Port 0 lets the system choose a free port. The chosen port is read back for the proxy
        ''' address.
        ''' </summary>
        Private ReadOnly m_listener As New TcpListener(IPAddress.Loopback, 0)
        ''' <summary>
        ''' The previous default proxy is kept so Dispose can restore it.
        ''' </summary>
        Private ReadOnly m_oldProxy As IWebProxy = WebRequest.DefaultWebProxy
        Public ReadOnly Requests As New List(Of String)

        Public Sub New()
            m_listener.Start()
            ' A background thread does not keep the test process alive if the listener is never
            ' stopped.
            Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
            t.Start()
            ' As a proxy, the host receives absolute URIs in the request line. That is why the
            ' first line's second field parses as a full Uri.
            WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & CType(m_listener.LocalEndpoint, IPEndPoint).Port)
        End Sub

        Private Sub Serve()
            ' The 16×16 PNG is built once and served for every image request.
            Dim png As New MemoryStream()
            Using bmp As New Bitmap(16, 16)
                bmp.Save(png, Imaging.ImageFormat.Png)
            End Using
            Try
                Do
                    ' One request per connection: the reply says Connection: close and the client
                    ' is disposed after answering.
                    Using client As TcpClient = m_listener.AcceptTcpClient(), s As NetworkStream = client.GetStream()
                        Dim r As New StreamReader(s)
                        Dim first() As String = r.ReadLine().Split(" "c)
                        ' Header lines are skipped up to the blank line. Any request body is
                        ' ignored.
                        Do While r.ReadLine() <> ""
                        Loop
                        Dim uri As New Uri(first(1))
                        SyncLock Requests
                            Requests.Add(uri.PathAndQuery)
                        End SyncLock
                        Dim body() As Byte = Array.Empty(Of Byte)(), status As String = "404 Not Found"
                        ' Any path under /NAS/LensCorrection/ gets the image and
                        ' lenscorrection.php gets "OK". Everything else keeps the 404 with an
                        ' empty body.
                        If uri.AbsolutePath.StartsWith("/NAS/LensCorrection/") Then
                            body = png.ToArray() : status = "200 OK"
                        ElseIf uri.AbsolutePath = "/lenscorrection.php" Then
                            body = Text.Encoding.ASCII.GetBytes("OK") : status = "200 OK"
                        End If
                        ' Content-Length is the body's length even for HEAD, whose body is then
                        ' not sent.
                        Dim head() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.0 " & status & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                        s.Write(head, 0, head.Length)
                        If first(0) <> "HEAD" Then s.Write(body, 0, body.Length)
                    End Using
                Loop
            Catch ex As Exception ' stopped
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Stopping the listener makes the blocked AcceptTcpClient throw, which ends the
            ' serving loop through its catch.
            m_listener.Stop()
            WebRequest.DefaultWebProxy = m_oldProxy
        End Sub
    End Class

End Class
