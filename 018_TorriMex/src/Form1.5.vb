' Handles the main form's camera and scan workflow: it applies colour mode and orientation to the
' camera control, enables or disables the scan and autoscan ribbon buttons, and turns a finished
' capture into document pages. DoScan configures the camera from the config file or the options,
' captures a frame, then calls ProcessScanBuffer, which copies each buffered bitmap into shared
' memory and hands it to ProcessScanBuffer_AppendToArchive for m_MultiDok. Timer_Snapshot_Tick
' waits for auto-brightness to settle before taking a snapshot. The mail helpers pick Outlook or
' MAPI from a stored setting, and ZipFiles gathers files into one archive.
Option Strict Off
Option Explicit On
Imports System.IO
Imports MSDN.Html.Editor
Imports MSTSCLib
Imports System.Management
Imports Microsoft.Win32
Imports TorriMex.Telratro.ClsLanguage_Form
Imports TorriMex.Telratro.ClsLanguage
Imports TorriMex.Telratro.ClsTiff_Stream
Imports TorriMex.Telratro.ClsPDF_Stream
Imports Cyotek.Windows.Forms
Imports SC_MVCAM1Lib

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Structures

    ' Control flags

    ' Other vars
    ' Used to prevent unwanted events

    'internal the toolbox helper, gives access to sdk-toolbox functionality

    Private Sub SetColormode(iColormode As Integer, bUpdateSetting As Boolean)
        ' Only values 1 to 3 are accepted; anything else is ignored, with no camera call and no
        ' change to m_iColormode. When bUpdateSetting is True the mode is also saved as the
        ' "Colormode" setting.
        If iColormode >= 1 And iColormode <= 3 Then
            CamControl1.SetColorMode(iColormode)
            CamControl1.SetSaveColorMode(iColormode)
            m_iColormode = iColormode
            If bUpdateSetting Then
                m_toolboxHelper.SetSetting("Colormode", CStr(iColormode))

            End If
            If iColormode = 1 Or iColormode = 2 Then
                ' After the mode changes, the white-balance box's current selection is sent to the
                ' camera again, passing False so the setting is not stored again.
                MyAutoscanRibbon1.CBox_Sceye_AutoWhiteBalance.Enabled = True
                MyAutoscanRibbon1.CBox_Sceye_AutoWhiteBalance.Text = CStr(MyAutoscanRibbon1.CBox_Sceye_AutoWhiteBalance.SelectedItem)
                SetAutoWhiteBalance(MyAutoscanRibbon1.CBox_Sceye_AutoWhiteBalance.SelectedIndex, False)
            Else
                MyAutoscanRibbon1.CBox_Sceye_AutoWhiteBalance.Enabled = True
                MyAutoscanRibbon1.CBox_Sceye_AutoWhiteBalance.Text = CStr(MyAutoscanRibbon1.CBox_Sceye_AutoWhiteBalance.SelectedItem)
                SetAutoWhiteBalance(MyAutoscanRibbon1.CBox_Sceye_AutoWhiteBalance.SelectedIndex, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs only while the camera is connected and its serial number is longer than 11 characters.
    ''' The two characters at zero-based index 9 and 10 decide it: "70" marks the device whose
    ''' orientation follows the stored "Orientation" setting, and any other value forces
    ''' CamOrientationNotSupported.
    ''' </summary>
    Private Sub SetCamOrientation()
        'Check if Cam is right-flip-device
        Dim m_orientation As Integer

        Dim serialNumber As String
        If CamControl1.GetConnectionStatus = SCConnectionStatus.ccConnected Then

            serialNumber = ""
            Dim objSerialNumber As Object = Nothing
            CamControl1.GetSerialNumberString(objSerialNumber)
            If Not objSerialNumber Is Nothing Then
                serialNumber = CStr(objSerialNumber)
            End If
            If serialNumber.Length > 11 Then
                m_orientation = 0
                If serialNumber.Substring(9, 2) = "70" Then
                    m_orientation = 1
                End If
                If m_orientation > 0 Then
                    ' m_OCXOrientation becomes 1 only for "Normal" and 0 for "Left" or "Right". A
                    ' stored value other than these three matches no Case, so neither the field
                    ' nor the camera orientation changes.
                    Select Case m_toolboxHelper.GetSetting("Orientation", "Normal")
                        Case "Left"
                            m_OCXOrientation = 0
                            Cam_ChangeOrientation(CamOrientation.CamOrientationLeft, False)
                        Case "Normal"
                            m_OCXOrientation = 1
                            Cam_ChangeOrientation(CamOrientation.CamOrientationNormal, False)
                        Case "Right"
                            m_OCXOrientation = 0
                            Cam_ChangeOrientation(CamOrientation.CamOrientationRight, False)
                    End Select
                Else
                    If m_orientation = 0 Then
                        m_OCXOrientation = 0
                        Cam_ChangeOrientation(CamOrientation.CamOrientationNotSupported, False)
                    End If
                End If
            End If

        End If
    End Sub


    Private Sub Form1_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        gLog.Info("Paint 1")

        ' The 2x2 rectangle sits in the bottom-right corner of the client area. The size grip is
        ' drawn only in the Normal window state, since a maximized or minimized window cannot be
        ' resized by dragging.
        Dim r1 As System.Drawing.Rectangle = New Rectangle(Me.ClientSize.Width - 2, Me.ClientSize.Height - 2, 2, 2)
        If Me.WindowState = FormWindowState.Normal Then
            ControlPaint.DrawSizeGrip(e.Graphics, Me.BackColor, r1)
        End If

        gLog.Info("Paint 2")
    End Sub

    Private Sub Form1_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        gLog.Info("Resize 1")
        ' Once the form is shorter than 50 pixels the camera is switched off, and any larger
        ' height switches it back on, so every resize re-applies one of the two states.
        If Me.Height < 50 Then
            SwitchCameraActive(False)
        Else
            SwitchCameraActive(True)
        End If
        gLog.Info("Resize 2")
    End Sub

    ''' <summary>
    ''' sucessfull = 1 means a registered user, 0 means no user, and any other value is treated as
    ''' an error that disables all three autoscan buttons. In the registered case the button states
    ''' come from the config file when m_bUseConfigFile is set, or otherwise from the stored
    ''' settings.
    ''' </summary>
    Private Sub HandleUserRegistration_AutoScanAndColCalibCorr(sucessfull As Long)
        If sucessfull = 1 Then
            'REGISTERED
            MyAutoscanRibbon1.ARTButton_Sceye_AutoScan.Enabled = True
            Panel4.Visible = True
            If m_bUseConfigFile Then
                ' With a config file, a value of -1 activates the matching button. Other values
                ' leave that button's state unchanged.
                If m_configFile.Autoscan = -1 Then
                    MyAutoscanRibbon1.ARTButton_Sceye_AutoScan.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
                End If
                If m_configFile.AutoGroup = -1 Then
                    MyAutoscanRibbon1.ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
                End If
                If m_configFile.AutoExport = -1 Then
                    MyAutoscanRibbon1.ARTButton_Sceye_AutoSave.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
                End If
            Else
                ' AutoGroup and AutoSave depend on AutoScan: when automatic capture is on,
                ' AutoSave first follows AutoGroup (AutoGroup Activated gives AutoSave
                ' NotActivated; AutoGroup NotActivated disables AutoSave). The "AutomaticGroup"
                ' and "AutomaticSave" settings can then activate them. When capture is off, both
                ' are disabled.
                If m_toolboxHelper.GetSetting("AutomaticCapture", "0") = "1" Then
                    MyAutoscanRibbon1.ARTButton_Sceye_AutoScan.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
                    ' Compares the raw enum value of the AutoGroup state with 0.
                    If CInt(MyAutoscanRibbon1.ARTButton_Sceye_AutoGroup.ButtonState) = 0 Then
                        MyAutoscanRibbon1.ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                        MyAutoscanRibbon1.ARTButton_Sceye_AutoSave.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
                    Else
                        If MyAutoscanRibbon1.ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated Then
                            MyAutoscanRibbon1.ARTButton_Sceye_AutoSave.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                        Else
                            If MyAutoscanRibbon1.ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated Then
                                MyAutoscanRibbon1.ARTButton_Sceye_AutoSave.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
                            End If
                        End If
                    End If
                    If m_toolboxHelper.GetSetting("AutomaticGroup", "0") = "1" Then
                        MyAutoscanRibbon1.ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
                        MyAutoscanRibbon1.ButtonAutoSaveEnabled = True
                        If m_toolboxHelper.GetSetting("AutomaticSave", "0") = "1" Then
                            MyAutoscanRibbon1.ARTButton_Sceye_AutoSave.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
                        End If
                    End If
                Else
                    MyAutoscanRibbon1.ARTButton_Sceye_AutoScan.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                    MyAutoscanRibbon1.ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
                    MyAutoscanRibbon1.ARTButton_Sceye_AutoSave.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
                End If

                ' SetAutoCaptureState runs only on the settings path; the config-file path returns
                ' without calling it.
                SetAutoCaptureState()
            End If
        ElseIf sucessfull = 0 Then 'NO USER
            Panel4.Visible = False
            ' With a config file and no user, only Panel4 is hidden and the autoscan buttons keep
            ' their current state.
            If Not m_bUseConfigFile Then
                MyAutoscanRibbon1.ARTButton_Sceye_AutoScan.Enabled = False
                MyAutoscanRibbon1.ARTButton_Sceye_AutoScan.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
                MyAutoscanRibbon1.ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
                MyAutoscanRibbon1.ARTButton_Sceye_AutoSave.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
            End If
        Else 'ANOTHER ERROR
            MyAutoscanRibbon1.ARTButton_Sceye_AutoScan.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
            MyAutoscanRibbon1.ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
            MyAutoscanRibbon1.ARTButton_Sceye_AutoSave.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
        End If
    End Sub

    ''' <summary>
    ''' m_iLastScanButtonActiveState remembers the last request (1 active, 0 inactive), so repeating
    ''' the same request does nothing. Disabling takes effect at once, while enabling is deferred
    ''' about 100 ms through a one-shot timer that runs tmrHandleEnableScanButton.
    ''' </summary>
    Private Sub SetButtonsActive(activate As Boolean)
        'skip if the state is already set
        If Not (activate And m_iLastScanButtonActiveState = 1) Then
            If Not (Not activate And m_iLastScanButtonActiveState = 0) Then
                If (activate) Then
                    m_iLastScanButtonActiveState = 1
                    Dim myTimer As New System.Windows.Forms.Timer
                    myTimer.Interval = 100
                    AddHandler myTimer.Tick, AddressOf tmrHandleEnableScanButton
                    myTimer.Enabled = True
                Else
                    m_iLastScanButtonActiveState = 0
                    Btn_Scan.Enabled = activate
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' The timer disables itself on its first tick, so each SetButtonsActive(True) gives exactly
    ''' one run. The scan button is touched only while m_iCamArmStatus is 0. If autoscan is
    ''' Activated and the option disallows scanning during autoscan, the button is disabled, struck
    ''' through and labelled; otherwise it is enabled in bold and the label is hidden.
    ''' </summary>
    Private Sub tmrHandleEnableScanButton(ByVal sender As Object, ByVal e As System.EventArgs)
        gLog.Info("HandleEnableScanButton")
        'disable timer: just a disposable event
        CType(sender, Timer).Enabled = False

        If (m_iCamArmStatus = 0) Then
            'Disable scan button if autoscan is running
            If m_Options.EnableScanButtonDuringAutoscan = 0 And MyAutoscanRibbon1.ARTButton_Sceye_AutoScan.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated Then
                Btn_Scan.Enabled = False

                Dim myFont As New Font(Btn_Scan.Font.Name, Btn_Scan.Font.Size, FontStyle.Strikeout)
                Btn_Scan.Font = myFont
                Label1.Text = "Autoscan active"
                ' Places the label 3 pixels from the top and right edges of the button. For
                ' example, with a 120-pixel-wide button and an 80-pixel-wide label, it lands at x
                ' = 37.
                Label1.Location = New Point(Btn_Scan.Width - Label1.Width - 3, 3)
                Label1.BringToFront()
                Label1.Visible = True
            Else
                Btn_Scan.Enabled = True

                Dim myFont As New Font(Btn_Scan.Font.Name, Btn_Scan.Font.Size, FontStyle.Bold)
                Btn_Scan.Font = myFont
                Label1.Text = "Autoscan active"
                Label1.Location = New Point(Btn_Scan.Width - Label1.Width - 3, 3)

                Label1.BackColor = Btn_Scan.BackColor
                Label1.SendToBack()
                Label1.Visible = False
                Btn_Scan.BringToFront()
            End If
        End If

        Dim serialNumber As String
        ' The camera orientation is re-applied after each enable, but only when the last connected
        ' serial number has more than 12 characters. SetCamOrientation repeats its own connection
        ' and length checks.
        serialNumber = CamControl1.GetLastConnectedSerialNumberString

        If serialNumber.Length > 12 Then
            Select Case serialNumber.Substring(9, 2)
                Case "70", "71", "72", "73"
                    'Diese Boards drehen das Bild beim Scan um 180° also ändern wir die Orientierung für die Anzeige
                    SetCamOrientation()
                Case Else
                    SetCamOrientation()
            End Select
        End If

    End Sub

    Private Sub MoveFolderStructure(strSourceDirectory As String, strTargetDirectory As String)
        ' Passing True overwrites files of the same name that already exist in the target folder.
        My.Computer.FileSystem.MoveDirectory(strSourceDirectory, strTargetDirectory, True)
    End Sub

    ''' <summary>
    ''' With UseShellExecute the file is opened by whatever program the shell associates with it.
    ''' Process.Start returns False when no new process was started, and a SystemException from the
    ''' start attempt is also reported as False.
    ''' </summary>
    Public Function StartShell(Filename As String) As Boolean
        Dim ProcessInfo As New ProcessStartInfo
        Dim Process As New Process

        ProcessInfo.FileName = Filename
        ProcessInfo.UseShellExecute = True
        ProcessInfo.CreateNoWindow = False
        ProcessInfo.WindowStyle = ProcessWindowStyle.Normal

        Try
            Process.StartInfo = ProcessInfo
            Return Process.Start
        Catch ex As SystemException
            Return False
        End Try
    End Function

    Private Sub DeleteZipFile(ZipFilename As String)
        If System.IO.File.Exists(ZipFilename) Then
            System.IO.File.Delete(ZipFilename)
        End If
    End Sub

    ''' <summary>
    ''' Builds the archive from a fixed folder under TEMP: the old zip is deleted first, because
    ''' CreateFromDirectory fails if the target exists, and the folder is emptied so that files from
    ''' an earlier run are not packed. The same list that was passed in is returned unchanged.
    ''' </summary>
    Private Function ZipFiles(ZipFilename As String, TiffFiles As List(Of String)) As List(Of String)

        DeleteZipFile(ZipFilename)

        'Temporaeres Verzeichniss erzeugen
        Dim TempDirectory As String = Environment.GetEnvironmentVariable("TEMP") & "\Sceye_ZIP\"
        'Verzeichnis löschen und neu anlegen
        If System.IO.Directory.Exists(TempDirectory) Then
            Directory.Delete(TempDirectory, True)
        End If
        Directory.CreateDirectory(TempDirectory)
        'Kopieren der anzuhaengenden Datei(en) in das Verzeichnis
        For Each Filename As String In TiffFiles
            ' File.Copy does not overwrite here, so two input files with the same file name in
            ' different folders raise an IOException on the second copy.
            File.Copy(Filename, TempDirectory & IO.Path.GetFileName(Filename))
        Next
        System.IO.Compression.ZipFile.CreateFromDirectory(TempDirectory, ZipFilename)

        Return TiffFiles
    End Function

    ''' <summary>
    ''' Every attachment is checked before Outlook is started. A missing file raises an
    ''' ApplicationException with the localized error text outside the Try, so the exception reaches
    ''' the caller. The subject is the localized title followed by m_strDateiName with every "#"
    ''' removed.
    ''' </summary>
    Private Sub SendMailMultipleFiles_Outlook(ByRef aFileList As List(Of String))
        'Variablen definieren
        Dim File As String
        Dim Recipient As String
        Dim Title As String
        Dim Body As String
        Dim FileError As String = m_clsLanguage.GetText("SBE_MailError_Text", "")

        Recipient = m_clsLanguage.GetText("SBE_MailRecipient_Text", "")
        Title = m_clsLanguage.GetText("SBE_MailTitle_Text", "") & " " & m_strDateiName.Replace("#", "")
        Body = m_clsLanguage.GetText("SBE_MailBody_Text", "")

        'Prüfen ob Dateien zum anhängen vorhandem sind
        For Each File In aFileList
            If Not (System.IO.File.Exists(File)) Then
                Throw New ApplicationException(FileError)
            End If
        Next

        Try
            Dim outlookApp As Microsoft.Office.Interop.Outlook.Application
            Dim message As Microsoft.Office.Interop.Outlook.MailItem

            ' Outlook is created late-bound through COM. The item is saved as a draft and then
            ' shown modally, so the user sends it.
            outlookApp = CType(CreateObject("Outlook.Application"), Microsoft.Office.Interop.Outlook.Application)
            If Not outlookApp Is Nothing Then
                message = CType(outlookApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem), Microsoft.Office.Interop.Outlook.MailItem)
                If Not message Is Nothing Then
                    message.To = Recipient
                    message.Body = Body
                    message.Subject = Title
                    For Each sAttachFile As String In aFileList
                        message.Attachments.Add(sAttachFile, , , )
                    Next
                    message.Save()
                    message.Display(True)
                Else
                    MsgBox("Can't create Mail item")
                End If

            Else
                MsgBox("Microsoft Outlook not found.")
            End If
        Catch exCom As System.Runtime.InteropServices.COMException
            ' A COM error of 0x80040154 (class not registered) is reported as Outlook not being
            ' found. Any other COM error ends the method without a message.
            If exCom.ErrorCode = &H80040154 Then
                MsgBox("Can't find Microsoft Outlook.")
            End If
        End Try
    End Sub

    Private Sub SendMailMultipleFiles(ByRef aFileList As List(Of String))
        'check mail-client preference
        Dim sMailClientPreference As String = m_toolboxHelper.GetSetting("MailClient", "MAPI")
        ' The comparison is case-sensitive: only the exact value "Outlook" selects Outlook, and
        ' any other value, including the default, uses MAPI.
        If (sMailClientPreference = "Outlook") Then
            SendMailMultipleFiles_Outlook(aFileList)
        Else
            SendMailMultipleFiles_MAPI(aFileList)
        End If

    End Sub

    ''' <summary>
    ''' Wraps one path in a one-element list so that single and multiple attachments share the same
    ''' sending path.
    ''' </summary>
    Private Sub SendMailSingleFile(ZipFilePath As String)
        Dim files As New List(Of String)
        files.Add(ZipFilePath)
        SendMailMultipleFiles(files)
    End Sub

    ''' <summary>
    ''' Uses the same localized recipient, subject, body and attachment check as the Outlook path. A
    ''' missing file throws before any MAPI object is created.
    ''' </summary>
    Private Sub SendMailMultipleFiles_MAPI(aFileList As List(Of String))
        'Variablen definieren
        Dim File As String
        Dim Recipient As String
        Dim Title As String
        Dim Body As String
        Dim FileError As String = m_clsLanguage.GetText("SBE_MailError_Text", "")

        Recipient = m_clsLanguage.GetText("SBE_MailRecipient_Text", "")
        Title = m_clsLanguage.GetText("SBE_MailTitle_Text", "") & " " & m_strDateiName.Replace("#", "")
        Body = m_clsLanguage.GetText("SBE_MailBody_Text", "")

        'Prüfen ob Dateien zum anhängen vorhandem sind

        For Each File In aFileList
            If Not (System.IO.File.Exists(File)) Then
                Throw New ApplicationException(FileError)
            End If
        Next

        Dim MailMessage As MSMAPI.MAPIMessages = CType(CreateObject("MSMAPI.MAPIMessages"), MSMAPI.MAPIMessages)
        Dim MailSession As MSMAPI.MAPISession = CType(CreateObject("MSMAPI.MAPISession"), MSMAPI.MAPISession)

        Try

            ' NewSession = False lets SignOn use a MAPI session that is already open, and
            ' DownLoadMail = False stops it from fetching mail. The message uses that session's
            ' ID.
            MailSession.DownLoadMail = False
            MailSession.NewSession = False
            MailSession.SignOn()

            MailMessage.SessionID = MailSession.SessionID

            MailMessage.Compose()
            MailMessage.RecipDisplayName = Recipient
            MailMessage.MsgSubject = Title
            MailMessage.MsgNoteText = Body

            ' Each attachment gets the next index from 0, so three files occupy slots 0, 1 and 2.
            Dim AttachIndex As Integer = 0

            For Each File In aFileList
                MailMessage.AttachmentIndex = AttachIndex
                MailMessage.AttachmentPathName = File
                AttachIndex += 1
            Next
            ' Send(True) opens the mail client's dialog rather than sending silently. Any
            ' exception on this path is shown in a critical message box, and SignOff is then
            ' skipped.
            MailMessage.Send(True)

            MailSession.SignOff()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Counts ticks until the camera reports auto-brightness steady state 1 or -1, or until the
    ''' eleventh tick, whichever comes first. The counter is then reset and the timer stopped, so
    ''' one start gives one snapshot. The snapshot is skipped while m_bLockEvents is set.
    ''' </summary>
    Private Sub Timer_Snapshot_Tick(sender As Object, e As EventArgs) Handles Timer_Snapshot.Tick

        Dim iAutoBrightnessSteadyState As Long

        If Me.m_bFormClosing Then
            Exit Sub
        End If

        m_Timer_Tick_Counter = m_Timer_Tick_Counter + 1

        iAutoBrightnessSteadyState = CamControl1.GetAutoBrightnessSteadyState

        If iAutoBrightnessSteadyState = 1 Or iAutoBrightnessSteadyState = -1 Or m_Timer_Tick_Counter > 10 Then
            m_Timer_Tick_Counter = 0
            Timer_Snapshot.Enabled = False
            If m_bLockEvents = False Then
                DoSnapshot(True, True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets up and runs one capture: page format and sound come from the config file when it is in
    ''' use, or otherwise from the options. Barcode settings are applied, the pre-scan step runs,
    ''' and the frame is captured. The result is then handed to ProcessScanBuffer, and a notice is
    ''' shown if the scan was slow.
    ''' </summary>
    Private Sub DoScan(strFilename As String, iColorMode As Integer)
        If Me.m_bFormClosing Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        Dim bSetSound As Boolean = False
        Dim bSetA4 As Boolean = False
        If Me.m_bUseConfigFile Then
            If Me.m_configFile.PageFormat = 1 Then
                bSetA4 = True
            End If
            If Me.m_configFile.Sound = 1 Then
                bSetSound = True
            End If
        Else
            If m_Options.AlwaysA4 = 1 Then
                bSetA4 = True
            End If

            If m_Options.ScanSound = 1 Then
                bSetSound = True
            End If
        End If

        ' With barcodes enabled, the barcode configuration is loaded only if its file exists. With
        ' barcodes disabled, it is cleared by passing an empty path.
        If m_toolboxHelper.GetSetting("BarcodesEnabled", "0") = "1" Then
            'A5 ebenfalls in Verbindung mit Barcode nicht rotieren
            CamControl1.SetSpecialFeatures(18, 1) 'Enable "Single A5 without flipping"

            If IO.File.Exists(GetConfigurationPath()) Then
                CamControl1.SetBarcodeConfiguration(GetConfigurationPath(), 0)
            End If
        Else
            CamControl1.SetSpecialFeatures(18, 0) 'disable "Single A5 without flipping"
            CamControl1.SetBarcodeConfiguration("", 0)
        End If

        DoPrescanOperation()

        Me.Cursor = Cursors.Default
        If bSetA4 Then  'YES
            CamControl1.SetSpecialFeatures(CInt(SCSpecialFeatures.ssfSingleA4WithoutFlipping), 1)
        Else  'NO
            CamControl1.SetSpecialFeatures(CInt(SCSpecialFeatures.ssfSingleA4WithoutFlipping), 0)
        End If


        'Autostart the fake scan timer (to move the progress bar while scantime)
        StartScanTimerProgress()
        'Show a long-scan-notice
        If Not Me.m_tmr_long_scan_notice Is Nothing Then
            Me.m_tmr_long_scan_notice.Enabled = False
            Me.m_tmr_long_scan_notice = Nothing
        End If
        Me.m_tmr_long_scan_notice = New Windows.Forms.Timer()
        Dim bSetLongScan As Boolean = False

        ' The notice timer waits 12000 ms only when CCCMode is on and the colour mode is NC, and
        ' 10000 ms otherwise. It is not started while the timescan toggle is on.
        If m_toolboxHelper.GetSetting("CCCMode", "0") <> "0" Then
            If iColorMode = SCColorMode.ccColorModeNC Then
                'NC: Set to longer time
                Me.m_tmr_long_scan_notice.Interval = 12000
                bSetLongScan = True
            Else
                Me.m_tmr_long_scan_notice.Interval = 10000
            End If
        Else
            Me.m_tmr_long_scan_notice.Interval = 10000
        End If
        If (MyAutoscanRibbon1.RButton_Extras_Timescan.ToggleState = False) Then
            Me.m_tmr_long_scan_notice.Enabled = True
        End If

        Dim dateBeforeScan As DateTime = DateTime.Now

        ' The capture mode passed to the camera is 4 when scan sound is on and 1 when it is off.
        If bSetSound Then
            CamControl1.GetLastFrameExt(strFilename, 4)
        Else
            CamControl1.GetLastFrameExt(strFilename, 1)
        End If

        If Not Me.m_tmr_long_scan_notice Is Nothing Then
            Me.m_tmr_long_scan_notice.Enabled = False
        End If

        ' Pumps messages before and after a short 50 ms pause, so that events raised by the
        ' capture are handled before the buffer is processed.
        Application.DoEvents()
        Threading.Thread.Sleep(50)
        Application.DoEvents()

        'Add scan to autista folder and display it in Multidok

        ProcessScanBuffer()

        ' Hide and Dispose may fail if the notice form is already gone; the empty Catch ignores
        ' that so the scan can finish.
        If Not m_frmLongScanNotice Is Nothing Then
            Try
                m_frmLongScanNotice.Hide()
                m_frmLongScanNotice.Dispose()
                m_frmLongScanNotice = Nothing

            Catch ex As Exception

            End Try

        End If

        'Scantime summarize
        Dim dateAfterScan As DateTime = DateTime.Now
        ' A scan counts as long after more than 14 seconds, or 18 when the longer NC timer was
        ' chosen. For example, a 16-second non-NC scan exceeds 14 and shows the notice, unless
        ' timescan is toggled on.
        Dim iLongScanSeconds As Integer = 14
        If (bSetLongScan) Then
            iLongScanSeconds = 18
        End If
        If CInt(Math.Abs(DateDiff(DateInterval.Second, dateBeforeScan, dateAfterScan))) > iLongScanSeconds And MyAutoscanRibbon1.RButton_Extras_Timescan.ToggleState = False Then
            'show frmNotice with the 'long scan' information
            Dim longScanNotice As New frmNotice()
            longScanNotice.Text = "Sceye Docs&Pages"
            ' Row 4 of the notice layout is collapsed to hide it, and the form is then made 60
            ' pixels taller to fit the three text lines.
            longScanNotice.TableLayoutPanel1.RowStyles(4).Height = 0.0
            longScanNotice.Label1.Text = m_clsLanguage.GetText("afterscan_long_scan_notice_1", "Note")
            longScanNotice.Label2.Text = m_clsLanguage.GetText("afterscan_long_scan_notice_2",
                                                               "The scan took an unusually long time.")
            longScanNotice.Label3.Text = m_clsLanguage.GetText("afterscan_long_scan_notice_3",
                                                               "If this happens more often,<br>please contact support.").Replace(
                                                                   "<br>", vbNewLine)
            longScanNotice.Button1.Text = m_clsLanguage.GetText("afterscan_long_scan_notice_button_ok", "OK")
            longScanNotice.StartPosition = FormStartPosition.Manual
            ' Centres the notice over this form. For example, a 1000x700 form and a 400x200 notice
            ' give an offset of (300, 250) from the form's location.
            longScanNotice.Location = Me.Location + New Point((Me.Width - longScanNotice.Width) / 2,
                                                              (Me.Height - longScanNotice.Height) / 2)
            longScanNotice.ShowInTaskbar = False
            longScanNotice.Height = longScanNotice.Height + 60
            longScanNotice.Show(Me)
        End If
        Me.Refresh()
        Me.CamControl1.Refresh()
        ShowAutistaTransferWarnMessage()

    End Sub

    ''' <summary>
    ''' Each bitmap in m_ScanBuffer carries its NotifyOnMemoryData in Tag. A scan whose shared
    ''' memory cannot be created is skipped without an error. The buffer is cleared afterwards, and
    ''' m_bScanRunning is reset once processing ends.
    ''' </summary>
    Private Sub ProcessScanBuffer()
        Dim timingToken As String
        timingToken = m_TimingManager.CreateStartEntry(clsTimingRegistryManager.enumStartEntries.mainLoadImage)

        Dim strBarcodeResult As String = ""
        For Each scan As Bitmap In m_ScanBuffer
            IncrementScanTimer()
            Dim handle As IntPtr = IntPtr.Zero
            Dim addr As IntPtr = IntPtr.Zero
            'As soon as the barcode detection is done, we can use the scan.
            Dim dataBitmap As Object = scan.Tag
            Dim scanData As NotifyOnMemoryData = dataBitmap

            strBarcodeResult = ""
            ' The shared block is sized at 24-bit pixels plus 10% headroom. For example, 1000x800
            ' pixels give 1000*800*3*1.1 = 2,640,000 bytes.
            If CreateSharedMemory("TorriMex_Scan", scan.Width, scan.Height, scan.Width * scan.Height * 3 * 1.1, handle, addr) = True Then
                ' 24-bit RGB bitmaps are locked in that format, and every other pixel format is
                ' locked as 8-bit indexed before the copy. The lock is released before the page is
                ' added.
                If scan.PixelFormat = Drawing.Imaging.PixelFormat.Format24bppRgb Then
                    Dim data As Drawing.Imaging.BitmapData =
                            scan.LockBits(New Rectangle(0, 0, scan.Width, scan.Height), Drawing.Imaging.ImageLockMode.ReadOnly,
                                          Drawing.Imaging.PixelFormat.Format24bppRgb)
                    CopyBitmapToSharedMem(handle, addr, scan, data)
                    scan.UnlockBits(data)
                    ' strBarcodeResult is reset for each scan and passed ByRef as the document ID,
                    ' so after the loop it holds whatever the last appended scan left in it.
                    ProcessScanBuffer_AppendToArchive(scanData, strBarcodeResult)
                Else
                    Dim data As Drawing.Imaging.BitmapData =
                            scan.LockBits(New Rectangle(0, 0, scan.Width, scan.Height), Drawing.Imaging.ImageLockMode.ReadOnly,
                                          Drawing.Imaging.PixelFormat.Format8bppIndexed)
                    CopyBitmapToSharedMem(handle, addr, scan, data)
                    scan.UnlockBits(data)
                    ProcessScanBuffer_AppendToArchive(scanData, strBarcodeResult)
                End If
                ReleaseSharedMemory(handle, addr)
            End If
        Next
        m_ScanBuffer.Clear()
        IncrementScanTimer()

        m_TimingManager.CreateEndEntry(clsTimingRegistryManager.enumStartEntries.mainLoadImage, timingToken)

        'check if fast scan mode is set
        If m_iFastScan_Mode > 0 And m_strFastScan_DocIdentifier.Length > 0 Then
            If m_strFastScan_DocIdentifier = strBarcodeResult Then
                PostNotifyImageReady()  'will wait for steadystate from camera
            Else
                'cancel scan operation if new image arrives
                m_iFastScan_Mode = -1
                m_strFastScan_DocIdentifier = ""
            End If
        End If
        StopScanTimerProgress()
        Me.m_bScanRunning = False
    End Sub


    ''' <summary>
    ''' Adds one scan from shared memory to m_MultiDok, or prints it when printing mode is set, and
    ''' then stores the barcode and exposure details on the document's last page. aDocID is ByRef
    ''' and is both read and passed on to m_MultiDok.
    ''' </summary>
    Private Sub ProcessScanBuffer_AppendToArchive(aData As NotifyOnMemoryData, ByRef aDocID As String)
        Dim timingToken As String

        timingToken = m_TimingManager.CreateStartEntry(clsTimingRegistryManager.enumStartEntries.mainAddToAutistaCreate)
        m_TimingManager.CreateEndEntry(clsTimingRegistryManager.enumStartEntries.mainAddToAutistaCreate, timingToken)

        IncrementScanTimer()

        ' Printing mode is cleared before printing, so only one scan is printed per request and
        ' later scans go to documents again.
        If m_bPrintingMode Then
            m_bPrintingMode = False
            PrintScan(aData.Width, aData.Height, aData.Colormode)
        Else
            ' An empty current document takes the scan with a new file name built from the barcode
            ' result. If the viewer is not active, the list is scrolled to the document and focus
            ' moves to it. A document that already has pages takes the scan with an empty name and
            ' no scrolling.
            If m_MultiDok.GetPageCountOfCurrentDocument(aDocID) = 0 Then 'if page count of current (last created doc) = 0 than add new doc
                IncrementScanTimer()
                m_MultiDok.AppendScanToDocument_SharedMemory(aData.Width, aData.Height, aData.Colormode, aData.DPI, m_Options, GenerateNewFilename(aData.strBarcodeResult))
                IncrementScanTimer()
                If Not m_MultiDok.ViewerActive Then

                    m_MultiDok.CreateOrHighlightEmptyDocument(False)
                    m_MultiDok.ResetAllHighlight()
                    m_MultiDok.ScrollToItem(aDocID, True)

                    m_MultiDok.ResetAllHighlight()
                    m_MultiDok.ResetAllCheckboxes()
                    m_MultiDok.UpdateDocFocus(aDocID, True)
                End If
                IncrementScanTimer()
            Else
                'schneller: Dabei nicht die Dokument-ID umsortieren und nicht nach unten scrollen,dies passiert beim erzeugen des neuen doks
                m_MultiDok.AppendScanToDocument_SharedMemory(aData.Width, aData.Height, aData.Colormode, aData.DPI, m_Options, "")
            End If
            IncrementScanTimer()

            ' With single-page documents, a fresh empty document is created after every page, so
            ' the next scan starts a new document.
            If (m_toolboxHelper.GetSetting("SinglePageDocuments", "0") = "1") Then
                m_MultiDok.ResetAllCheckboxes()
                m_MultiDok.ResetAllHighlight()
                m_MultiDok.CreateOrHighlightEmptyDocument(True)
            End If

            IncrementScanTimer()

        End If
        IncrementScanTimer()
        ' The barcode result is stored only when both it and the document ID are non-empty.
        If aData.strBarcodeResult.Length > 0 AndAlso aDocID.Length > 0 Then
            'set barcode result
            m_MultiDok.SetBarcodeResultToLastPageOfDocument(aDocID, aData.strBarcodeResult)
        End If
        IncrementScanTimer()
        'after doc creation and such - to get the data from this scan...
        Dim c_Resolution_scale As Integer
        Dim c_iBrightness As Integer
        Dim c_iContrast As Integer
        Dim c_iGamma As Integer
        Dim c_iSaturation As Integer
        Dim c_iRed As Integer
        Dim c_iGreen As Integer
        Dim c_iBlue As Integer
        Dim c_strMultiExposureInfoString As String = ""
        Dim c_strErrorString As String = ""
        Dim c_dExposureTimeNC As Double = 0.0
        Dim c_dLightIntensityNC As Double = 0.0
        'get the camera state for the last file (single scan)
        CamControl1.GetInternalState(CInt(SCInternalState.cisCombiningExposure), c_Resolution_scale, c_iBrightness, c_iContrast, c_iGamma, c_iSaturation, c_iRed, c_iGreen, c_iBlue, c_strMultiExposureInfoString, c_strErrorString, c_dExposureTimeNC, c_dLightIntensityNC)
        IncrementScanTimer()
        If c_strMultiExposureInfoString.Length > 0 AndAlso aDocID.Length > 0 Then
            m_MultiDok.SetBrightnessInformationToLastPageOfDocument(aDocID, c_strMultiExposureInfoString)
        End If
        IncrementScanTimer()

    End Sub

End Class
