' The jobs that depend on how TorriMex is started: command-line switches and the TWAIN
' transfer mode (/TRANSFER), the crash-token repair prompt, the single-instance notice and the
' background worker that starts the timing monitor. Each start is a main window of its own, with its
' own user folder, beside the shared one (TorriMexApp), which stays open.
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports SC_MVCAM1Lib
Imports Xunit

''' <summary>
''' Starts the program's main window under controlled conditions and checks what those conditions
''' change: command-line switches, a profile file passed as the only argument, a leftover run token
''' in the registry, a second start on another thread, and a background worker that launches an
''' external process. Each test builds an OwnStart, which points the per-user folders at a fresh
''' temporary folder, saves and clears the start values in the registry, and injects the command
''' line by reflection; its Show then creates a window and waits for it to load. Disposing the
''' OwnStart undoes all of this. Tests drive the window through its private handlers and fields with
''' CallOf and FieldOf, and they register dialog answers before the action that opens the dialog.
''' </summary>
Public Class StartTests
    ''' <summary>
    ''' Registry key under the current user that holds the start values. OwnStart saves and restores
    ''' "Running" and "CurrentVersion" here, and the crash-token and second-instance tests write
    ''' "Running" into it directly.
    ''' </summary>
    Private Const DocsAndPagesKey As String = "Software\Telratro\sceye6\Sceye-DocsAndPages"
    ''' <summary>
    ''' xUnit creates a new instance of this class for each test, so the shared window from
    ''' TorriMexApp.Start exists before any OwnStart. The second-instance test relies on this window
    ''' holding the program's mutex on the test thread.
    ''' </summary>
    Private ReadOnly F As Form1 = TorriMexApp.Start()

    ''' <summary>
    ''' Imported with the C calling convention. OwnStart calls it only when openDevices is true,
    ''' just before the window is created, and discards the integer result.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function TestOnly_AllowNextInit() As Integer
    End Function

    ''' <summary>
    ''' A start of the program with the given command line in a fresh %APPDATA%/%TEMP%; the camera and
    ''' the engine open only with <paramref name="openDevices"/> (their test-only doors). Dispose closes
    ''' the window and puts back the environment, the command line and the start registry values.
    ''' </summary>
    Private Class OwnStart
        Implements IDisposable
        ''' <summary>
        ''' Set by Show. It stays Nothing if Show is never called, which is why Dispose checks it
        ''' before closing.
        ''' </summary>
        Public Form As Form1
        ''' <summary>
        ''' Root of the redirected folders. Each redirected variable points at a subfolder named
        ''' after it; for example, APPDATA becomes AppData\APPDATA.
        ''' </summary>
        Public ReadOnly AppData As String
        ''' <summary>
        ''' Holds the earlier value of each redirected variable, or Nothing if it was unset. Dispose
        ''' writes these back, and writing Nothing removes the variable again.
        ''' </summary>
        Private ReadOnly m_env As New Dictionary(Of String, String)
        ''' <summary>
        ''' Holds the earlier registry values, with Nothing where a value was absent, so Dispose
        ''' knows to delete it rather than write it.
        ''' </summary>
        Private ReadOnly m_reg As New Dictionary(Of String, Object)
        ''' <summary>
        ''' Read when the field is initialised, before the constructor body changes it, so Dispose
        ''' restores the value the test began with.
        ''' </summary>
        Private ReadOnly m_accept As Boolean = SimulatedCamera.AcceptLicenceForTests

        ''' <summary>
        ''' Prepares the environment, the registry and the command line in the constructor, so they
        ''' are in place before Show creates the window.
        ''' </summary>
        Public Sub New(args() As String, openDevices As Boolean, Optional reuseAppData As String = Nothing)
            ' Passing reuseAppData lets a second start see the files the first start wrote, which
            ' simulates a restart.
            AppData = If(reuseAppData, NewTempFolder())
            For Each v As String In {"APPDATA", "TEMP", "TMP", "XDG_CONFIG_HOME"} ' (the archive lives in XDG_CONFIG_HOME)
                m_env(v) = Environment.GetEnvironmentVariable(v)
                Environment.SetEnvironmentVariable(v, Path.Combine(AppData, v))
                ' Creates each folder up front, so the redirected variables never point at a
                ' missing directory.
                Directory.CreateDirectory(Path.Combine(AppData, v))
            Next
            ' CreateSubKey opens the key or creates it, so the code also works on a profile where
            ' the key never existed.
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(DocsAndPagesKey)
                For Each name As String In {"Running", "CurrentVersion"}
                    ' GetValue returns Nothing for a missing value, and that Nothing is recorded
                    ' as the value to restore.
                    m_reg(name) = key.GetValue(name)
                Next
                ' Passing False to DeleteValue means a missing value raises no error.
                key.DeleteValue("Running", False) ' the shared window's token: this start is no restart after a crash
            End Using
            CommandLine(args)
            SimulatedCamera.AcceptLicenceForTests = openDevices
            ' Called only after the flag is set, right before Show constructs the window.
            If openDevices Then TestOnly_AllowNextInit()
        End Sub

        ''' <summary>Starts the window; returns once it has loaded (or closed itself).</summary>
        Public Function Show() As Form1
            Form = New Form1()
            Form.Show()
            ' Polls for up to 60 seconds. A disposed form also counts as done, because a start
            ' that closes itself (for example, a second instance) never sets its load-complete
            ' flag.
            Assert.True(WaitFor(Function() Form.IsDisposed OrElse FieldOf(Of Boolean)(Form, "m_bFormLoadComplete"), 60000), "Form1 did not load")
            ' Pumps messages for one more second, so work queued during loading runs before the
            ' test inspects the window.
            Pump(1000)
            Return Form
        End Function

        ''' <summary>
        ''' The application framework keeps the command line in the non-public InternalCommandLine
        ''' property of ConsoleApplicationBase. Setting it by reflection replaces the arguments the
        ''' program reads, and an empty array clears them.
        ''' </summary>
        Private Shared Sub CommandLine(args() As String)
            Dim app As Object = TorriMex.My.MyProject.Application
            GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                SetValue(app, New ReadOnlyCollection(Of String)(args))
        End Sub

        ''' <summary>
        ''' Undoes the constructor's work: it closes the window first, then resets the command line,
        ''' the licence flag, the environment and the registry.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If Form IsNot Nothing AndAlso Not Form.IsDisposed Then
                Form.Close()
                Form.Dispose()
            End If
            ' Pumps pending messages so the close finishes while the redirected folders and
            ' registry values still apply.
            Pump()
            CommandLine({})
            SimulatedCamera.AcceptLicenceForTests = m_accept
            For Each kv In m_env
                Environment.SetEnvironmentVariable(kv.Key, kv.Value)
            Next
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(DocsAndPagesKey)
                For Each kv In m_reg
                    ' Values that were absent before the start are deleted, and the others get
                    ' their saved value written back.
                    If kv.Value Is Nothing Then key.DeleteValue(kv.Key, False) Else key.SetValue(kv.Key, kv.Value)
                Next
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Adds up the page counts of all archive documents. For example, two documents of one page
    ''' each give 2, and an empty archive gives 0.
    ''' </summary>
    Private Shared Function Pages(f As Form1) As Integer
        Dim tb As ToolboxHelper = FieldOf(Of ToolboxHelper)(f, "m_toolboxHelper")
        Dim n As Integer = 0
        For i As Integer = 0 To tb.GetDocCount_Archive() - 1
            n += tb.GetPageCount_Archive(i)
        Next
        Return n
    End Function

    <Fact>
    Public Sub TwainTransferMode_SwitchesTakeEffect_PagesExportedAsTiff_ThenCloses()
        ' the handshake folder of the TWAIN source names the transfer folder
        Dim transfer As String = NewTempFolder()
        ' The handshake folder lives under the machine-wide PROGRAMDATA folder, which OwnStart
        ' does not redirect, so the finally block must remove the file.
        Dim handshake As String = Path.Combine(Environment.GetEnvironmentVariable("PROGRAMDATA"), "Telratro", "LandatorService", "Twain")
        Directory.CreateDirectory(handshake)
        ' All the flags start at 0, and TransferFolder names the new empty folder, so any file
        ' that appears there comes from this run.
        File.WriteAllText(Path.Combine(handshake, "settings.json"), "{""KeepAlive"":0,""AbortGUI"":0,""UserAbort"":0,""TransferReady"":0,""TransferFolder"":""" & transfer & """}")
        Try
            ' Switches that set grey colour, 200 DPI and laser off, on top of the transfer mode.
            Using s As New OwnStart({"/TRANSFER", "/GREY", "/200DPI", "/LASEROFF"}, openDevices:=True)
                ' the TWAIN source's config file names no transfer folder: the handshake folder stays in use
                Dim config As String = Path.Combine(Environment.GetEnvironmentVariable("APPDATA"), "LandatorTwainAutofeed")
                Directory.CreateDirectory(config)
                ' Written after the constructor, inside the redirected APPDATA folder, so only
                ' this start sees the file.
                File.WriteAllText(Path.Combine(config, "config.json"), "{""KeepAlive"":0}")
                Dim f As Form1 = s.Show()
                ' Waits until the camera control reports connection status 3, using WaitFor's
                ' default timeout.
                Assert.True(WaitFor(Function() f.CamControl1.GetConnectionStatus() = 3))
                Pump(1500)
                Dim cam As SimulatedCamera = f.CamControl1.Device
                Assert.True(FieldOf(Of Boolean)(f, "m_bAutoFeedGUI"))
                ' The test expects colour mode 2 and 200 DPI on the simulated camera as a result
                ' of the switches.
                Assert.Equal({2, 200}, {cam.SaveColorMode, cam.SaveDPI})
                ' The laser flags show that the switch was applied (set is True) and that it
                ' turned the laser off (on is False).
                Assert.Equal({True, False}, {FieldOf(Of Boolean)(f, "m_bAutoFeedLaserSet"), FieldOf(Of Boolean)(f, "m_bAutoFeedLaserOn")})
                Assert.Equal(0, cam.Laser)

                ' Calls the ribbon's scan handler directly instead of clicking the button.
                CallOf(f, "MyAutoscanRibbon1_ButtonClicked", MyAutoscanRibbon.ButtonIdentifier.ButtonScan)
                Assert.True(WaitFor(Function() Pages(f) = 1, 15000), "no page scanned")
                Pump(500)
                CallOf(f, "Button_Twain_Transfer_ButtonClicked", False)
                ' A transfer ends by closing the program, so either a disposed window or a hidden
                ' one is accepted.
                Assert.True(WaitFor(Function() f.IsDisposed OrElse Not f.Visible, 30000), "the program did not close after the transfer")

                ' Exactly one file is expected, and its name must be page0000.tif.
                Assert.Equal({"page0000.tif"}, Directory.GetFiles(transfer).Select(Function(p) Path.GetFileName(p)))
                Using tif As Image = Image.FromFile(Path.Combine(transfer, "page0000.tif"))
                    Assert.Equal(Imaging.ImageFormat.Tiff, tif.RawFormat)
                    Assert.Equal(200, CInt(tif.HorizontalResolution))
                End Using
                ' The expected spacing after the colon differs from the JSON written above, so a
                ' match shows the program rewrote the file itself with TransferReady set to 2.
                Assert.Contains("""TransferReady"": 2", File.ReadAllText(Path.Combine(handshake, "settings.json")))
            End Using
        Finally
            ' Runs even when an assertion fails, so the next transfer test starts without a stale
            ' handshake file.
            File.Delete(Path.Combine(handshake, "settings.json"))
        End Try
    End Sub

    <Fact>
    Public Sub Options_ChangedInDialog_SurviveRestart()
        Dim appData As String
        Using s As New OwnStart({}, openDevices:=True)
            Dim f As Form1 = s.Show()
            Assert.True(WaitFor(Function() f.CamControl1.GetConnectionStatus() = 3))
            ' Opens the options dialog through its private ribbon handler. The dialog is then read
            ' from the window's WithEvents field.
            CallOf(f.MyAutoscanRibbon1, "RButton_Extras_Settings_ButtonClicked", False)
            Dim dlg As frmOptions = OptionsTests.WithEventsOf(Of frmOptions)(f, "m_frmOptionsDialog")
            dlg.CBox_GeneralSettings_OCRLanguage.SelectedIndex = 2 ' FR
            dlg.RButton_GeneralSettings_MailClient_Outlook.Checked = True
            ' (the dialog opens on "german", the setting's default, while English is in use here)
            dlg.CBox_GeneralSettings_ApplicationLanguage.SelectedItem = "English"
            ' Because the dialog already shows German, selecting German directly would not change
            ' the selection. Going through English first makes German an actual change.
            dlg.CBox_GeneralSettings_ApplicationLanguage.SelectedItem = "German"
            dlg.Btn_OK.PerformClick()
            ' Keeps the folder before Dispose restores the environment, so the second start can
            ' reuse it.
            appData = s.AppData
        End Using
        ' Starting again in the same folder is the restart, so the options must be read back from
        ' the files the first start saved.
        Using s As New OwnStart({}, openDevices:=True, reuseAppData:=appData)
            Dim f As Form1 = s.Show()
            Dim o As clsOptions = FieldOf(Of clsOptions)(f, "m_Options")
            ' The OCR language is expected to be stored as the code "fr", and the mail client
            ' setting as "Outlook".
            Assert.Equal({"fr", "Outlook"}, {o.OCRLanguage, FieldOf(Of ToolboxHelper)(f, "m_toolboxHelper").GetSetting("MailClient", "")})
            ' the whole window, sidebar included, is in the language in use after the start
            Dim lng As JustScan.Telratro.ClsLanguage = FieldOf(Of JustScan.Telratro.ClsLanguage)(f, "m_clsLanguage")
            Assert.Equal("German", lng.GetCurrentLanguageName)
            Assert.Equal({"Öffnen", "Speichern unter", "Drucken", "E-Mail"}, f.LV_Print_and_Email.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
            ' Compares against the language object's own lookups rather than literal strings, so
            ' the check holds whatever the German texts say.
            Assert.Equal({lng.GetText("main_scan_brightness_groupbox_title", "Brightness"), lng.GetText("brightnessboost_darker", "darker")}, {f.GBox_Brightness.Text, f.RB_Bright_1.Text})
        End Using
    End Sub

    <Fact>
    Public Sub SaveJpgAndPrintSwitch_SaveAsOffersJpg()
        Dim target As String = NewTempFolder()
        Using s As New OwnStart({"/SAVEJPGANDPRINT"}, openDevices:=True)
            Dim f As Form1 = s.Show()
            Assert.True(WaitFor(Function() f.CamControl1.GetConnectionStatus() = 3))
            CallOf(f, "MyAutoscanRibbon1_ButtonClicked", MyAutoscanRibbon.ButtonIdentifier.ButtonScan)
            Assert.True(WaitFor(Function() Pages(f) = 1, 15000), "no page scanned")
            ' the save dialog opens on the JPG type (without the PDF+ licence); only the name is typed
            Dim shown As List(Of String) = WorkspaceTests.AnswerFileDialog(Path.Combine(target, "letter"))
            CallOf(f, "UserAction_SaveAs")
            Assert.StartsWith("Jpg-File", shown.Single())
            ' If the check fails, the message lists whatever files did land in the target folder.
            Assert.True(WaitFor(Function() File.Exists(Path.Combine(target, "letter.jpg"))), String.Join(",", Directory.GetFiles(target)))
        End Using
    End Sub

    <Fact>
    Public Sub ConfigFileSwitch_ProfileSettingsReachCameraAndRibbon()
        Dim file As String = Path.Combine(NewTempFolder(), "profile.xml")
        Dim target As String = NewTempFolder()
        ' The profile sets 150 DPI, colour mode 2, laser and light off, filter 1, the name
        ' "Profile" and the target folder.
        Call New ConfigFile With {.DPI = 150, .Color = 2, .Laser = 0, .Light = 0, .Filter = 1, .Filename = "Profile", .Path = target}.Save(file)
        ' The profile path is the only argument, with no switch in front of it.
        Using s As New OwnStart({file}, openDevices:=True)
            Dim f As Form1 = s.Show()
            Assert.True(WaitFor(Function() f.CamControl1.GetConnectionStatus() = 3))
            Pump(1500)
            Dim cam As SimulatedCamera = f.CamControl1.Device
            Assert.True(FieldOf(Of Boolean)(f, "m_bUseConfigFile"))
            ' The profile's DPI, colour mode, laser and light values must reach the simulated
            ' camera unchanged.
            Assert.Equal({150, 2, 0, 0}, {cam.SaveDPI, cam.SaveColorMode, cam.Laser, cam.LED})
            Assert.Equal(2, cam.Filter) ' the profile's filter 1 (high contrast) is sent as 64
            Assert.Equal("Profile", f.MyAutoscanRibbon1.TBox_Sceye_Autoname.Text)
            ' The profile's path becomes the window's last target folder.
            Assert.Equal(target, FieldOf(Of String)(f, "m_strLastTargetFolder"))
        End Using
    End Sub

    ''' <summary>
    ''' A /TRANSFER start in an AUTISTA installation (its marker beside the program), the handshake
    ''' naming <paramref name="transfer"/>; the options' AutiSta tab is set by <paramref name="options"/>,
    ''' one page is scanned, then <paramref name="job"/> runs.
    ''' </summary>
    Private Sub AutistaTransferStart(transfer As String, options As Action(Of frmOptions), job As Action(Of Form1))
        ' The marker sits in the test run's base directory, beside the program, where a start
        ' looks for it.
        Dim marker As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AUTISTA_INSTALLATION")
        Dim handshake As String = Path.Combine(Environment.GetEnvironmentVariable("PROGRAMDATA"), "Telratro", "LandatorService", "Twain")
        Directory.CreateDirectory(handshake)
        File.WriteAllText(Path.Combine(handshake, "settings.json"), "{""KeepAlive"":0,""AbortGUI"":0,""UserAbort"":0,""TransferReady"":0,""TransferFolder"":""" & transfer & """}")
        Pump(2000) ' the shared window has settled before the installation marker appears
        File.WriteAllText(marker, "")
        ' A Windows Forms timer, so its ticks run on the UI thread whenever messages are pumped,
        ' including inside modal dialog loops.
        Dim hints As New Timer With {.Interval = 100} ' the installation's one-time calibration hint
        AddHandler hints.Tick, Sub()
                                   ' Copies the matching forms to a list first, because closing a
                                   ' form changes OpenForms while it is being enumerated.
                                   For Each w In Application.OpenForms.OfType(Of frmSimpleMessage)().Where(Function(x) x.Visible AndAlso x.Modal).ToList()
                                       w.Close()
                                   Next
                               End Sub
        hints.Start()
        Try
            Using s As New OwnStart({"/TRANSFER"}, openDevices:=True)
                Dim f As Form1 = s.Show()
                Assert.True(WaitFor(Function() f.CamControl1.GetConnectionStatus() = 3))
                Pump(1000)
                CallOf(f.MyAutoscanRibbon1, "RButton_Extras_Settings_ButtonClicked", False)
                Dim dlg As frmOptions = OptionsTests.WithEventsOf(Of frmOptions)(f, "m_frmOptionsDialog")
                ' The marker must make the options dialog include the extra settings tab before
                ' the test changes it.
                Assert.True(dlg.TabControl1.TabPages.Contains(dlg.TP_AutiStaSettings))
                options(dlg)
                dlg.Btn_OK.PerformClick()
                CallOf(f, "MyAutoscanRibbon1_ButtonClicked", MyAutoscanRibbon.ButtonIdentifier.ButtonScan)
                Assert.True(WaitFor(Function() Pages(f) = 1, 15000), "no page scanned")
                ' The job runs inside the using block, so the window is still open and the marker
                ' still exists.
                job(f)
            End Using
        Finally
            ' Deletes the marker first, so later starts in the same process do not run as an
            ' installation.
            File.Delete(marker)
            hints.Dispose()
            File.Delete(Path.Combine(handshake, "settings.json"))
        End Try
    End Sub

    <Fact>
    Public Sub TwainTransferAutista_SessionTimeLimitWarnsAndSendsNothing()
        Dim transfer As String = NewTempFolder()
        AutistaTransferStart(transfer, Sub(dlg) dlg.CBox_AutistaTwainSessionTimeEnabled.Checked = True,
            Sub(f)
                ' the session has run past its limit (15 minutes): a warning, and nothing is sent
                f.GetType().GetField("m_dtStartTimestamp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(f, Date.Now.AddHours(-1))
                Dim warning As String = Nothing
                ' The dialog handler is registered before the transfer call that opens the
                ' warning. It copies the text and clicks the first button.
                OptionsTests.OnDialog(Of frmSimpleMessage2)(Sub(w)
                                                                 warning = w.Label1.Text
                                                                 w.Button1.PerformClick()
                                                             End Sub)
                CallOf(f, "Button_Twain_Transfer_ButtonClicked", False)
                Assert.True(WaitFor(Function() warning IsNot Nothing))
                Pump(500)
                Assert.Contains("Die konfigurierte Sitzungszeit wurde überschritten.", warning)
                ' No files were sent, the scanned page is still there, and the window stays open.
                Assert.Empty(Directory.GetFiles(transfer))
                Assert.Equal(1, Pages(f))
                Assert.True(f.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub TwainTransferAutista_AllOverCapacityWarns_SelectedIsSent()
        Dim transfer As String = NewTempFolder()
        ' a page of about 110 MB (6200 x 6000 colour), over the lowest capacity setting (about 105 MB)
        Dim big As String = Path.Combine(NewTempFolder(), "poster.png")
        ' The image is 6200 × 6000 pixels at 3 bytes each, which is 111,600,000 bytes, above the
        ' lowest capacity setting.
        Using bmp As New Bitmap(6200, 6000, Imaging.PixelFormat.Format24bppRgb)
            bmp.Save(big, Imaging.ImageFormat.Png)
        End Using
        AutistaTransferStart(transfer,
            Sub(dlg)
                dlg.CBox_AutistaTwainCapacityEnabled.Checked = True
                dlg.CBox_AutistaTwainCapacityShowWarnMessage.Checked = True
                dlg.TBar_AutistaTwainCapacity.Value = dlg.TBar_AutistaTwainCapacity.Minimum
                ' Setting Value in code does not raise the trackbar's Scroll event, so the handler
                ' is called by hand to apply the new value.
                CallOf(dlg, "TBar_AutistaTwainCapacity_Scroll", dlg.TBar_AutistaTwainCapacity, EventArgs.Empty)
            End Sub,
            Sub(f)
                Dim md As MultiDok = FieldOf(Of MultiDok)(f, "m_MultiDok")
                Dim items As Func(Of List(Of MultiDokItem)) = Function() FieldOf(Of List(Of MultiDokItem))(md, "m_lstDocuments")
                ' Only the scanned document has list entries, so its identifier is taken before
                ' the large image adds a second document.
                Dim scanned As String = items().Single(Function(i) i.ListView1.Items.Count > 0).DocumentIdentifier
                ' Imports the image through the drag-and-drop handler, which adds the second
                ' document.
                CallOf(md, "HandleMultiDokItem_DragDropImport", New List(Of String) From {big})
                Assert.True(WaitFor(Function() Pages(f) = 2, 60000), "the large page was not imported")
                ' Clears every checkbox and then checks only the scanned document's checkbox.
                Dim selectOnlyScanned As Action = Sub()
                                                      md.ResetAllCheckboxes()
                                                      items().Single(Function(i) i.DocumentIdentifier = scanned).CheckboxChecked = True
                                                  End Sub
                ' "all" of the two documents is over the capacity: the warning; "yes" (correct the selection) sends nothing
                selectOnlyScanned()
                Dim warning As String = Nothing
                ' The handlers are registered in the order the dialogs appear: first the transfer
                ' dialog's first button ("all"), then the warning.
                OptionsTests.OnDialog(Of frmTwainTransferDialog)(Sub(d) d.Button1.PerformClick())
                OptionsTests.OnDialog(Of frmSimpleMessage2)(Sub(w)
                                                                 warning = w.Label1.Text
                                                                 w.Button1.PerformClick()
                                                             End Sub)
                CallOf(f, "Button_Twain_Transfer_ButtonClicked", False)
                Assert.True(WaitFor(Function() warning IsNot Nothing))
                Pump(500)
                Assert.Contains("für die Puffer-Auslastung überschritten", warning)
                Assert.Empty(Directory.GetFiles(transfer))
                Assert.True(f.Visible AndAlso f.Enabled)

                ' "selected": the scanned document alone, under the capacity, is sent and the program closes
                selectOnlyScanned()
                ' The transfer dialog's second button is the "selected" choice.
                OptionsTests.OnDialog(Of frmTwainTransferDialog)(Sub(d) d.Button2.PerformClick())
                CallOf(f, "Button_Twain_Transfer_ButtonClicked", False)
                Assert.True(WaitFor(Function() f.IsDisposed OrElse Not f.Visible, 30000), "the program did not close after the transfer")
                Assert.Equal({"page0000.tif"}, Directory.GetFiles(transfer).Select(Function(p) Path.GetFileName(p)))
            End Sub)
    End Sub

    <Fact>
    Public Sub CrashToken_RepairPromptMovesWorkspaceAside()
        Using s As New OwnStart({}, openDevices:=False)
            ' the last run ended without removing its token; its workspace is still there
            Dim archive As String = Path.Combine(s.AppData, "APPDATA", "TorriMex", "Archive_000")
            Directory.CreateDirectory(archive)
            File.WriteAllText(Path.Combine(archive, "Settings.xml"), "<WorkspaceSettings/>")
            File.WriteAllText(Path.Combine(archive, "doc.xml"), "<Document/>")
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(DocsAndPagesKey)
                ' Written after the constructor deleted "Running", so the start finds a token that
                ' looks left over from an earlier run.
                key.SetValue("Running", "1")
            End Using
            ' Every message box is answered "Yes", and its text is recorded for the assertion
            ' below.
            Using boxes As New MessageBoxAnswers("Yes")
                s.Show()
                Assert.Contains(boxes.Texts, Function(t) t IsNot Nothing AndAlso t.StartsWith("A problem occurred while opening the sceye docs&pages workspace."))
            End Using
            ' The document file has left the archive, but Settings.xml is still there.
            Assert.False(File.Exists(Path.Combine(archive, "doc.xml")))
            Assert.True(File.Exists(Path.Combine(archive, "Settings.xml")))
            ' The moved copy sits beside the archive with a suffix after "Archive_000_". Single
            ' requires exactly one such folder.
            Dim moved As String = Directory.GetDirectories(Path.GetDirectoryName(archive), "Archive_000_*").Single()
            Assert.True(File.Exists(Path.Combine(moved, "doc.xml")))
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(DocsAndPagesKey)
                Assert.Equal("1", CStr(key.GetValue("Running"))) ' this run's token
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SecondInstance_ShowsNoticeAndCloses()
        ' the shared window holds the program's mutex on the test thread: a start from another thread
        ' is a second instance of the same user
        Dim texts As New List(Of String), closed As Boolean, failure As Exception = Nothing
        Dim other As New Threading.Thread(Sub()
                                              Try
                                                  ' The message box answerer is disposed before the
                                                  ' OwnStart, so its texts are copied out inside the
                                                  ' block.
                                                  Using s As New OwnStart({}, openDevices:=False), boxes As New MessageBoxAnswers()
                                                      ' the running first instance's token
                                                      Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(DocsAndPagesKey)
                                                          ' Written after the constructor cleared it, so here
                                                          ' the token marks a running first instance.
                                                          key.SetValue("Running", "1")
                                                      End Using
                                                      Try
                                                          s.Show()
                                                      Catch ex As ObjectDisposedException ' Mono disposes the window in Close()
                                                      End Try
                                                      ' Either a disposed window or a hidden one counts as
                                                      ' closed.
                                                      closed = WaitFor(Function() s.Form.IsDisposed OrElse Not s.Form.Visible)
                                                      texts.AddRange(boxes.Texts)
                                                  End Using
                                              Catch ex As Exception
                                                  ' The exception is kept instead of being allowed to
                                                  ' end the thread, so the test thread can assert on
                                                  ' it.
                                                  failure = ex
                                              End Try
                                          End Sub)
        ' Windows Forms windows and message boxes need a single-threaded apartment.
        other.SetApartmentState(Threading.ApartmentState.STA)
        other.Start()
        ' Allows up to 120 seconds for the other thread's whole start and close.
        Assert.True(WaitFor(Function() Not other.IsAlive, 120000))
        Assert.Null(failure)
        Assert.Contains("Another instance of Landator Docs&Pages is already running", texts)
        ' Although "Running" is "1", the second start must show the instance notice and not treat
        ' the token as a crash.
        Assert.DoesNotContain(texts, Function(t) t IsNot Nothing AndAlso t.StartsWith("A problem occurred while opening the sceye docs&pages workspace."))
        Assert.True(closed)
    End Sub

    <Fact>
    Public Sub MonitorWorker_StartsTimingViewerWhenEnabledAndSilent()
        ' Enables the monitor settings that the worker reads. The finally block switches it off
        ' again.
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Telratro\sceye6\sceye_monitor")
            key.SetValue("TC_Enabled", "1")
            key.SetValue("TC_Heartbeat", "0")
        End Using
        ' Records the process ids already running, so only processes started by the worker count.
        Dim before As HashSet(Of Integer) = OptionsTests.Processes("TimingViewer.exe")
        Try
            ' what Init_Phase0 does at every start
            OptionsTests.WithEventsOf(Of ComponentModel.BackgroundWorker)(F, "m_bgWorker_StartSceyeMonitor").RunWorkerAsync()
            Dim started As New HashSet(Of Integer)
            Assert.True(WaitFor(Function()
                                    started = OptionsTests.Processes("TimingViewer.exe")
                                    ' Removes the earlier ids, leaving only the processes that
                                    ' started after the worker ran.
                                    started.ExceptWith(before)
                                    Return started.Count > 0
                                End Function), "TimingViewer.exe was not started")
            For Each pid In started
                ' Ends each new process, so it does not outlive the test.
                Process.GetProcessById(pid).Kill()
            Next
        Finally
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Telratro\sceye6\sceye_monitor")
                ' Only TC_Enabled is reset; TC_Heartbeat keeps the value set above.
                key.SetValue("TC_Enabled", "0")
            End Using
        End Try
    End Sub

End Class
