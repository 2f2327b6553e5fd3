' The options dialog, the licence panel and the other jobs of TorriMex beyond the
' workspace, each run through Form1 as the program joins it (the shared main window of TorriMexApp).
Imports System.IO
Imports Xunit

Public Class OptionsTests
    Private ReadOnly F As Form1 = TorriMexApp.Start()
    ''' <summary>
    ''' Taken once from the shared main window's private field, so reads and writes hit the
    ''' program's own settings.
    ''' </summary>
    Private ReadOnly TB As ToolboxHelper = FieldOf(Of ToolboxHelper)(F, "m_toolboxHelper")

    Private ReadOnly Property Options As clsOptions
        Get
            ' Read again at each use, so a check after OK sees whatever object Form1 then holds.
            Return FieldOf(Of clsOptions)(F, "m_Options")
        End Get
    End Property

    Private ReadOnly Property Camera As SC_MVCAM1Lib.SimulatedCamera
        Get
            Return F.CamControl1.Device
        End Get
    End Property

    ''' <summary>A WithEvents field of the program's object (compiled as a property).</summary>
    Friend Shared Function WithEventsOf(Of T)(obj As Object, name As String) As T
        ' A WithEvents field compiles to a property over a hidden backing field. GetProperty with
        ' both public and non-public flags reaches it by the field's name.
        Return CType(obj.GetType().GetProperty(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(obj), T)
    End Function

    ''' <summary>Extras → Settings in the ribbon: the options dialog that Form1 shows (modeless).</summary>
    Private Function OpenOptions() As frmOptions
        CallOf(F.MyAutoscanRibbon1, "RButton_Extras_Settings_ButtonClicked", False)
        Dim dlg As frmOptions = WithEventsOf(Of frmOptions)(F, "m_frmOptionsDialog")
        ' The dialog is modeless, so the handler returns at once and the test waits until the
        ' dialog is visible.
        Assert.True(WaitFor(Function() dlg.Visible))
        Pump(700) ' the licence panel's status timer
        Return dlg
    End Function

    ''' <summary>A user's move of a trackbar to the value (Scroll comes from the user only).</summary>
    Private Shared Sub Scroll(bar As TrackBar, value As Integer)
        bar.Value = value
        ' Setting Value raises ValueChanged but not Scroll. OnScroll is invoked so handlers bound
        ' to the user's move run as well.
        CallOf(bar, "OnScroll", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub OptionsDialog_EveryTabSavedOnOk_CancelKeepsOld()
        Dim dlg As frmOptions = OpenOptions()
        ' every tab's settings are loaded from the options
        Assert.Equal(Options.OCRLanguage, dlg.CBox_GeneralSettings_OCRLanguage.Text.Substring(0, 2).ToLower())
        Assert.Equal(Options.ScanSound = 1, dlg.ScanSettings_CheckBox_ScanSound.Checked)
        Assert.Equal(Options.MailAttachmentFileFormat = 1, dlg.RButton_MailAttachment_tif.Checked)
        Assert.Equal(TB.GetSetting("BarcodesEnabled", "0") = "1", dlg.CBox_Enable_Barcodes.Checked)
        ' The label shows the transfer limit capped at 10, so a stored 25 shows "10".
        Assert.Equal(Math.Min(10, Options.AutistaTwainTransferLimitValue).ToString(), dlg.lbl_AutistaTwainWarningLevel.Text)

        ' General, Scan, Docs & Pages, Barcodes, AutiSta-SceyeTwain and Transfervermerk tabs
        dlg.CBox_GeneralSettings_OCRLanguage.SelectedIndex = 2                 ' FR
        dlg.CBox_GeneralSettings_PowerFrequency.SelectedIndex = 1              ' 60 Hz
        dlg.RButton_GeneralSettings_MailClient_Outlook.Checked = True
        dlg.ScanSettings_CheckBox_ScanSound.Checked = Not dlg.ScanSettings_CheckBox_ScanSound.Checked
        ' The checkbox was toggled from whatever it was, so the resulting state is captured as the
        ' expected saved value.
        Dim sound As Integer = If(dlg.ScanSettings_CheckBox_ScanSound.Checked, 1, 0)
        dlg.ScanSettings_CheckBox_AutoWhiteBalance.Checked = False
        dlg.CtrlMultiSelection1.SetSelection(2)                               ' after export: do nothing
        dlg.RButton_MailAttachment_tif.Checked = True
        dlg.CBox_MailAttachment_zip.Checked = True
        dlg.CBox_Enable_Barcodes.Checked = True
        dlg.CBox_AutistaTwainCapacityEnabled.Checked = True
        dlg.CBox_AutistaTwainCapacityShowWarnMessage.Checked = False
        dlg.CBox_AutistaTwainSessionTimeEnabled.Checked = True
        Scroll(dlg.TBar_AutistaTwainCapacity, 7)
        ' 1200 seconds is shown as "20:00 Minuten", as the assert below checks.
        Scroll(dlg.TBar_AutistaTwainSessionTime, 1200)
        dlg.TBox_TransferV_AG_Name.Text = "Muster GmbH"
        Assert.Equal("7", dlg.lbl_AutistaTwainWarningLevel.Text)
        Assert.Equal("20:00 Minuten", dlg.lbl_AutistaTwainSessionTime.Text)
        ' The warn-message checkbox is enabled because capacity limiting was just switched on.
        Assert.True(dlg.CBox_AutistaTwainCapacityShowWarnMessage.Enabled)

        dlg.Btn_OK.PerformClick()
        ' OK clears Form1's reference and disposes the dialog, so the next open creates a fresh
        ' one.
        Assert.Null(WithEventsOf(Of frmOptions)(F, "m_frmOptionsDialog"))
        Assert.True(dlg.IsDisposed)
        Dim o As clsOptions = Options
        Assert.Equal("fr", o.OCRLanguage)
        Assert.Equal(60, o.PowerFrequency)
        Assert.Equal(sound, o.ScanSound)
        Assert.Equal(0, o.AutoWhiteBalance)
        Assert.Equal(2, o.MoveToTrashboxOnExport)
        Assert.Equal(CInt(clsOptions.eMailAttachmentFormat.zip_tif), o.MailAttachmentFileFormat)
        Assert.Equal({1, 0, 7, 1, 1200}, {o.AutistaTwainTransferLimitEnabled, o.AutistaTwainTransferLimitWarnMessageEnabled,
                     o.AutistaTwainTransferLimitValue, o.AutistaTwainSessionTimeEnabled, o.AutistaTwainSessionTimeLimitSeconds})
        ' saved in the archive settings, sent to the camera
        Assert.Equal("fr", TB.GetSetting("OCRLanguage", ""))
        ' The mail format zip_tif is stored in the archive settings as "3".
        Assert.Equal("3", TB.GetSetting("MailAttachmentFileFormat", ""))
        Assert.Equal("1200", TB.GetSetting("AutistaTwainSessionTimeLimitSeconds", ""))
        Assert.Equal("Outlook", TB.GetSetting("MailClient", ""))
        Assert.Equal("1", TB.GetSetting("BarcodesEnabled", ""))
        Assert.Equal("Muster GmbH", TB.GetGlobalSetting("Workspace|Transfervermerk|Auftraggeber|Name", ""))
        Assert.Equal(1, Camera.GetSpecialFeature(14))
        Assert.Equal(0, Camera.GetSpecialFeature(200))
        ' on disk in the workspace's settings file, which the next start reads
        Dim settings As String = File.ReadAllText(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TorriMex", "Archive_000", "Settings.xml"))
        Assert.Contains("<OCRLanguage>fr</OCRLanguage>", settings)
        Assert.Contains("<AutistaTwainSessionTimeLimitSeconds>1200</AutistaTwainSessionTimeLimitSeconds>", settings)

        ' Cancel keeps the old ones; the dialog shows what was saved
        dlg = OpenOptions()
        ' Reopening must show what was saved: index 2 is the French entry chosen earlier.
        Assert.Equal(2, dlg.CBox_GeneralSettings_OCRLanguage.SelectedIndex)
        Assert.True(dlg.CBox_MailAttachment_zip.Checked)
        Assert.Equal("Muster GmbH", dlg.TBox_TransferV_AG_Name.Text)
        dlg.CBox_GeneralSettings_OCRLanguage.SelectedIndex = 3
        dlg.TBox_TransferV_AG_Name.Text = "Andere AG"
        dlg.Btn_Cancel.PerformClick()
        Assert.Null(WithEventsOf(Of frmOptions)(F, "m_frmOptionsDialog"))
        Assert.Equal("fr", Options.OCRLanguage)
        Assert.Equal("fr", TB.GetSetting("OCRLanguage", ""))
        Assert.Equal("Muster GmbH", TB.GetGlobalSetting("Workspace|Transfervermerk|Auftraggeber|Name", ""))

        ' put back what other tests rely on
        dlg = OpenOptions()
        ' MAPI and barcodes off are restored, because the other tests run against the same main
        ' window.
        dlg.RButton_GeneralSettings_MailClient_MAPI.Checked = True
        dlg.CBox_Enable_Barcodes.Checked = False
        dlg.Btn_OK.PerformClick()
    End Sub

    <Fact>
    Public Sub BarcodeConfigureButton_StartsSceyeBarcodeConfiguration()
        ' Ids running before the click are excluded, so only the new configuration program counts.
        Dim before As HashSet(Of Integer) = Processes("SceyeBarcodeConfiguration.exe")
        Dim dlg As frmOptions = OpenOptions()
        dlg.TabControl1.SelectedTab = dlg.TP_Barcodes
        dlg.Button_Configure_Barcode.PerformClick()
        Dim started As New HashSet(Of Integer)
        Assert.True(WaitFor(Function()
                                started = Processes("SceyeBarcodeConfiguration.exe")
                                started.ExceptWith(before)
                                Return started.Count > 0
                            End Function), "009's program was not started")
        Pump(1500)
        For Each pid In started ' still running: started from its own folder, so it finds its assemblies
            Process.GetProcessById(pid).Kill()
        Next
        dlg.Btn_Cancel.PerformClick()
    End Sub

    <Fact>
    Public Sub LanguageSwitch_DeEn_LoadsLanguageFiles()
        Dim ribbon As MyAutoscanRibbon = F.MyAutoscanRibbon1
        ' The ribbon's private click handlers are invoked directly with the ribbon as sender.
        CallOf(ribbon, "ButtonEN_Click", ribbon, EventArgs.Empty)
        Assert.Equal("English", TB.GetSetting("ApplicationLanguage", ""))
        Assert.Equal("Open", F.LV_Print_and_Email.Items(0).Text)
        CallOf(ribbon, "ButtonDE_Click", ribbon, EventArgs.Empty)
        Assert.Equal("German", TB.GetSetting("ApplicationLanguage", ""))
        Assert.Equal({"Öffnen", "Speichern unter", "Drucken", "E-Mail"}, F.LV_Print_and_Email.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        ' the options dialog offers the language files and shows its texts in the chosen language
        Dim dlg As frmOptions = OpenOptions()
        Assert.Equal("Software-Einstellungen", dlg.Text)
        ' The entries are sorted before comparing, because the order of the language files is not
        ' fixed.
        Assert.Equal({"English", "German"}, dlg.CBox_GeneralSettings_ApplicationLanguage.Items.Cast(Of String)().OrderBy(Function(x) x))
        Assert.Equal("German", dlg.CBox_GeneralSettings_ApplicationLanguage.Text)
        dlg.CBox_GeneralSettings_ApplicationLanguage.SelectedItem = "English"
        dlg.Btn_OK.PerformClick()
        Assert.Equal("English", TB.GetSetting("ApplicationLanguage", ""))
        Assert.Equal("Open", F.LV_Print_and_Email.Items(0).Text)
        ' Switches back to German, which the other tests expect.
        CallOf(ribbon, "ButtonDE_Click", ribbon, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub ExpertMode_EasyGuiXmlHidesElements()
        ' an EasyGUI.xml that hides the sidebar's "Open" and "Print" outside expert mode
        Dim data As New clsEasyGUIData()
        ' Entries set to "0" hide the sidebar's Open and Print items while expert mode is off.
        data.SetEntry("open", "0")
        data.SetEntry("print", "0")
        Dim xml As String = Path.Combine(Environment.GetEnvironmentVariable("APPDATA"), "TorriMex", "EasyGUI.xml")
        Using w As New StreamWriter(xml)
            Dim xs As New Xml.Serialization.XmlSerializer(GetType(clsEasyGUIData))
            xs.Serialize(w, data)
        End Using
        Dim easy As clsEasyGUI = WithEventsOf(Of clsEasyGUI)(F, "m_EasyGUI")
        Try
            ' Reloads the file as Form1 does at start. The test requires 0 from the load.
            Assert.Equal(0, easy.Load()) ' as Form1 reads it when it starts
            Dim dlg As frmOptions = OpenOptions()
            dlg.ScanSettings_Checkbox_ExportMode.Checked = False
            dlg.Btn_OK.PerformClick()
            Assert.Equal("0", TB.GetSetting("ExpertMode", ""))
            ' Items 0 and 2 are Open and Print. Their texts become empty, while item 1, not named
            ' in the file, keeps its text.
            Assert.Equal("", F.LV_Print_and_Email.Items(0).Text)
            Assert.Equal("", F.LV_Print_and_Email.Items(2).Text)
            Assert.NotEqual("", F.LV_Print_and_Email.Items(1).Text) ' not named in the file

            dlg = OpenOptions()
            Assert.False(dlg.ScanSettings_Checkbox_ExportMode.Checked)
            dlg.ScanSettings_Checkbox_ExportMode.Checked = True
            dlg.Btn_OK.PerformClick()
            Assert.Equal("1", TB.GetSetting("ExpertMode", ""))
            Assert.NotEqual("", F.LV_Print_and_Email.Items(0).Text)
            Assert.NotEqual("", F.LV_Print_and_Email.Items(2).Text)
        Finally
            ' The file is deleted and reloaded even on failure, so later tests see every sidebar
            ' item.
            File.Delete(xml)
            easy.Load()
        End Try
    End Sub

    <Fact>
    Public Sub FirstStepsWizard_NextBackThroughTipsAndTabs_LanguageChoice()
        ' The wizard instance Form1 keeps, read before it is shown so the handler can drive its
        ' tabs and buttons.
        Dim intro As frmApplicationIntro = WithEventsOf(Of frmApplicationIntro)(F, "m_ApplicationIntroForm")
        Dim steps As New List(Of String)
        Dim failure As Exception = Nothing
        ' The handler runs while the wizard is shown modally. Exceptions are stored in failure and
        ' checked afterwards, and the window is always closed so the help call can return.
        AnswerNextWindow("", Sub(w)
                                 Try
                                     Dim tabs As TabControl = intro.TB_Setup
                                     Dim tips As TipsAndTricks = intro._3_landator1.TipsAndTricks
                                     ' The current tip's title is the text of the last Label in
                                     ' the tips control.
                                     Dim title As Func(Of String) = Function() tips.Controls.OfType(Of Label)().Last().Text
                                     steps.Add(tabs.SelectedTab.Name)
                                     Dim welcome As _1_Welcome = intro.TP_Welcome.Controls.OfType(Of _1_Welcome)().Single()
                                     welcome.ComboBox1.SelectedItem = "English"           ' language choice
                                     steps.Add(F.LV_Print_and_Email.Items(0).Text)
                                     intro.ButtonNext.PerformClick()                       ' setup (licence panel)
                                     steps.Add(tabs.SelectedTab.Name)
                                     intro.ButtonNext.PerformClick()                       ' scanning tips
                                     steps.Add(tabs.SelectedTab.Name & ":" & title())
                                     ' Four more Next clicks move from the first tip to the fifth.
                                     ' The assert expects that tip's title as its raw resource
                                     ' key.
                                     For i As Integer = 1 To 4
                                         intro.ButtonNext.PerformClick()
                                     Next
                                     steps.Add(tabs.SelectedTab.Name & ":" & title())
                                     intro.ButtonBack.PerformClick()                       ' back one tip
                                     steps.Add(tabs.SelectedTab.Name & ":" & title())
                                     intro.ButtonNext.PerformClick()
                                     ' Next from the last tip leaves the tips tab for the next
                                     ' tab. Back from there returns to the first tip, not the
                                     ' last.
                                     intro.ButtonNext.PerformClick()                       ' past the last tip: next tab
                                     steps.Add(tabs.SelectedTab.Name)
                                     intro.ButtonBack.PerformClick()                       ' before the first tip: back a tab
                                     steps.Add(tabs.SelectedTab.Name & ":" & title())
                                 Catch ex As Exception
                                     failure = ex
                                 End Try
                                 w.Close()
                             End Sub)
        ' Opening help shows the wizard modally and returns once the handler has closed it.
        CallOf(F, "Btn_Form_Help_Click", F, EventArgs.Empty)
        Assert.Null(failure)
        Assert.Equal({"TP_Welcome", "Open", "TP_Setup", "TP_landator:Scanning with landator", "TP_landator:Intro_landator_Title_05",
                      "TP_landator:Intro_landator_Title_04", "TP_Docs", "TP_landator:Scanning with landator"}, steps)
        Assert.Equal("English", TB.GetSetting("ApplicationLanguage", ""))
        CallOf(F.MyAutoscanRibbon1, "ButtonDE_Click", F.MyAutoscanRibbon1, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub WhiteBalance_ManualAndCtrlW_ReachCamera()
        ' manual white balance: the dialog's values go to the camera's colour correction
        AnswerNextWindow("", Sub(w)
                                 Dim d As frmManualWhiteBalance = CType(w, frmManualWhiteBalance)
                                 d.CheckBox1.Checked = True
                                 d.TBar_Red.Value = 150
                                 d.TBar_Gamma.Value = 80
                                 d.Close()
                             End Sub)
        CallOf(F, "Btn_ManualWhiteBalance_Click", F, EventArgs.Empty)
        ' The first seven colour-correction values are compared. The checkbox gives 1 in the first
        ' place, red 150 in the second and gamma 80 in the seventh, with the rest 0.
        Assert.Equal({1, 150, 0, 0, 0, 0, 80}, Camera.ColorCorrection.Take(7))
        ' white calibration (Ctrl+W) between its two messages
        Camera.SpecialFeatures.Remove(16)
        Using boxes As New MessageBoxAnswers()
            CallOf(F, "Form1_KeyUp", F, New KeyEventArgs(Keys.W Or Keys.Control))
            ' Two boxes are answered: one before the calibration and one after.
            Assert.Equal(2, boxes.Count)
        End Using
        Assert.True(Camera.SpecialFeatures.ContainsKey(16))
    End Sub

    <Fact>
    Public Sub SizeCalibration_StepsReachCamera_CancelRestores()
        Dim seen As New List(Of Integer)
        Dim status As String = "", okText As String = "", okEnabled As Boolean = False
        AnswerNextWindow("", Sub(w)
                                 Dim d As frmSizeCalibration = CType(w, frmSizeCalibration)
                                 ' Each distinct value of camera feature 800 is recorded, in
                                 ' order, until the calibration progress reaches 5.
                                 WaitFor(Function()
                                             Dim v As Integer = Camera.GetSpecialFeature(800)
                                             If seen.Count = 0 OrElse seen.Last() <> v Then seen.Add(v)
                                             Return d.m_iCalibrationProgress >= 5
                                         End Function)
                                 Pump(600)
                                 status = d.lblStatus.Text
                                 okText = d.m_strStatus_OK
                                 okEnabled = d.Btn_OK.Enabled
                                 d.Btn_Cancel.PerformClick()
                             End Sub)
        CallOf(F, "MyAutoscanRibbon1_ButtonClicked", MyAutoscanRibbon.ButtonIdentifier.ButtonSceyeSizeCalibration)
        ' Ignoring zeros, the camera must have passed through steps 2, 3 and 10 in that order.
        Assert.Equal({2, 3, 10}, seen.Where(Function(v) v <> 0))
        ' Cancel puts feature 800 back to 0 or 1, depending on the OptimizedWhite option.
        Assert.Equal(If(Options.OptimizedWhite = 0, 0, 1), Camera.GetSpecialFeature(800))
        ' the camera sees a sheet (status 0): its size is accepted and OK is offered
        Assert.Equal(okText, status)
        Assert.True(okEnabled)
    End Sub

    ''' <summary>Hands the next modal dialog of the type that becomes visible to the action (also one shown again).</summary>
    Friend Shared Sub OnDialog(Of T As Form)(handle As Action(Of T))
        ' A 50 ms timer polls for the dialog. It is disposed before the handler runs, so the
        ' handler runs only once even if it blocks or shows other windows.
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                ' Hidden forms and modeless forms of the same type are skipped.
                                Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso x.Modal)
                                If f Is Nothing Then Return
                                tm.Dispose()
                                handle(f)
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>Ids of the running processes whose command line names the program.</summary>
    Friend Shared Function Processes(program As String) As HashSet(Of Integer)
        Dim found As New HashSet(Of Integer)
        ' Linux lists each process as a numeric directory under /proc. Its cmdline file holds the
        ' NUL-separated arguments, and Contains matches the program name anywhere in them.
        For Each dir As String In Directory.GetDirectories("/proc")
            Dim pid As Integer
            If Not Integer.TryParse(Path.GetFileName(dir), pid) Then Continue For
            Try
                ' A process can end between listing and reading, or be unreadable. Such errors
                ' skip the entry.
                If File.ReadAllText(Path.Combine(dir, "cmdline")).Contains(program) Then found.Add(pid)
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
        Next
        Return found
    End Function

End Class

''' <summary>Answers every message box that opens while it lives (the button named, else the first) and keeps their texts.</summary>
Public Class MessageBoxAnswers
    Implements IDisposable
    ''' <summary>
    ''' Two entries per box: the caption, then the message text, which is Nothing when the box type
    ''' has no such field.
    ''' </summary>
    Public ReadOnly Texts As New List(Of String)
    ''' <summary>
    ''' The number of boxes answered, one per box however many texts it added.
    ''' </summary>
    Public Count As Integer
    Private ReadOnly m_timer As New Timer With {.Interval = 50}

    Public Sub New(Optional answer As String = "OK")
        AddHandler m_timer.Tick, Sub()
                                     ' The open forms are copied first, because clicking a button
                                     ' closes a form and changes the collection.
                                     For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         ' Tag marks a box as handled by this instance, so a box
                                         ' still closing on a later tick is not counted or
                                         ' answered twice.
                                         If Not f.Visible OrElse f.GetType().Name <> "MessageBoxForm" OrElse f.Tag Is Me Then Continue For
                                         f.Tag = Me
                                         Count += 1
                                         Texts.Add(f.Text)
                                         Texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)?.GetValue(f)))
                                         ' OrderBy is stable: the button whose text matches the
                                         ' answer comes first, otherwise the first button found
                                         ' keeps its place.
                                         Dim b As Button = AllControls(f).OfType(Of Button)().OrderBy(Function(x) If(x.Text.Replace("&", "") = answer, 0, 1)).FirstOrDefault()
                                         ' A box without buttons is simply closed.
                                         If b IsNot Nothing Then b.PerformClick() Else f.Close()
                                     Next
                                 End Sub
        m_timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the timer stops the polling. Boxes opened after that are left for the caller.
        m_timer.Dispose()
    End Sub
End Class
